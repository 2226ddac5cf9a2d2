' Exports one stored S-1202 generation, picked by the date and time at the start of lstLista's
' text, as eSocial evtRmnRPPS XML files, one file per worker row of ESO_S1202_RMRPPS. For each row
' a fresh ns_evtRmnRPPS.eSocial object is filled top-down: event and employer identity, judicial
' processes, then one dmDev per payment receipt with its establishments, pay items and health-plan
' operators, then back-pay periods from the _PA tables. Every child query repeats the parent row's
' DataGeracao, HoraGeracao, CodEmpresa, cpfTrab and Competencia, so child tables only join when
' stored with those same keys. ClsGeraXML writes the object to gCaminhoGeraXMLeSocial,
' ClsAssinaXML signs the file, and company parameter 630 decides whether rows already flagged
' Exportado are picked again. Option Strict Off is what lets the late-bound oXML and the untyped
' recordset values be assigned and compared without casts.
Option Strict Off
Option Explicit On

Imports HwndStrings
Imports stdole
Imports ZENTATRA_Funcoes

Imports HGeraXML
Imports HGeraXML.ns_evtRmnRPPS

Imports HAssinaXML

Imports VBLibrary

Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Builds one signed evtRmnRPPS XML file for each worker row of the generation chosen in
    ''' lstLista. Each file holds the current-period pay items with health-plan costs and the
    ''' back-pay periods. Each row is marked as exported once its file is generated and signed.
    ''' </summary>
    Private Sub pGeraXML1202()

        ' Resume Next is in force only across the declarations; the GoTo further down replaces it
        ' before any query runs, so from there on a runtime error jumps to Err_Renamed and ends
        ' the sub.
        On Error Resume Next
        Dim vSQLCommand As String = ""

        ' One recordset per nesting level of the XML tree; each is reassigned by a new Execute
        ' whenever its parent row changes, so a child recordset is only meaningful while its
        ' parent's current row is unchanged.
        Dim vRstRemunRPPS As ADODB.Recordset
        Dim vRstRemunProcJud As ADODB.Recordset
        Dim vRstRemunReceber As ADODB.Recordset
        Dim vRstRemunReceberItens As ADODB.Recordset
        Dim vRstRemunReceberPlSauOp As ADODB.Recordset
        Dim vRstRemunReceberPlSauOpDp As ADODB.Recordset


        ' Back-pay recordsets, read after the current-period block for the same worker row and
        ' keyed additionally by ideChavePeriodo and perRef.
        Dim vRstRemunReceberPA As ADODB.Recordset
        Dim vRstRemunReceberItensPA As ADODB.Recordset

        Dim vRstRemunPerApuItens As ADODB.Recordset
        Dim vRstRemunPerAntEstab As ADODB.Recordset
        Dim vRstRemunPerAntItens As ADODB.Recordset

        ' Both helpers are created once and reused for every worker row; only CaminhoArquivo is
        ' set again before each file is generated.
        Dim oGera As New HGeraXML.ClsGeraXML
        Dim oAssina As New HAssinaXML.ClsAssinaXML

        ' Late-bound on purpose: a new ns_evtRmnRPPS.eSocial is assigned at the top of the row
        ' loop, so no element from the previous worker's file can leak into the next one.
        Dim oXML As Object = Nothing

        ' iRet carries the ClsGeraXML result that decides marking and error text; the error paths
        ' also overwrite it with the CR_ExibeErros return just before exiting.
        Dim iRet As Short
        Dim iRetAssinatura As Short
        Dim sMsgErro As String = ""

        ' Row count used only to size the progress increment; it does not limit the loop, which
        ' runs until the recordset's EOF.
        Dim iContReg As Integer

        ' Counts files attempted, successful or not, and multiplies dPercIncr for the progress
        ' bar; as a Short it cannot pass 32767, and the overflow error would go to Err_Renamed.
        Dim iContArqXML As Short

        'Variaveis Específicas para esse Evento 1202
        Dim vaProcJud() As EvtRmnRPPSIdeTrabalhadorProcJudTrab 'Novo Layout Dmev 2.4.02

        'Dmdev
        Dim vaDmDev() As EvtRmnRPPSDmDev
        ' Current-period tree: vaDmDev holds one entry per receipt, whose infoPerApur is built
        ' from vaInfoPerApur (one per establishment), which takes vaRemunPerApur, which in turn
        ' takes vaItensRemun and vaInfoSaudeColet with its vaDetPlano.
        Dim vaInfoPerApur() As EvtRmnRPPSDmDevIdeEstab
        Dim vaRemunPerApur() As EvtRmnRPPSDmDevIdeEstabRemunPerApur
        ' vaItensRemun is shared by the current-period items and the back-pay items; it is emptied
        ' with Redim6 before each use so the two blocks cannot mix rubrics.
        Dim vaItensRemun() As ns_evtRmnRPPS.TItemRemunRPPS
        Dim vaInfoSaudeColet() As ns_evtRmnRPPS.TSaudeColDetOper
        Dim vaDetPlano() As ns_evtRmnRPPS.TSaudeColDetOperDetPlano

        'Dmdev - Versao 2.4
        Dim vaInfoPerAnt() As EvtRmnRPPSDmDevIdeADC
        ' Back-pay tree: vaInfoPerAnt holds one entry per _REC_PA row, holding idePeriodo (one per
        ' distinct perRef), holding ideEstab (one per establishment), holding remunPerAnt with its
        ' own items.
        Dim vaRemunPerAnt() As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt
        Dim vaIdePeriodo() As EvtRmnRPPSDmDevIdeADCIdePeriodo
        Dim vaIdePeriodoIdeEstab() As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab

        ' Stays 0 when the count is 0, so the progress bar does not move until the final call sets
        ' it to 100.
        Dim dPercIncr As Double

        ' Starts False and is set True only when the worker recordset has rows, so an empty
        ' selection falls to the "no files" message; any single generation or signing failure
        ' clears it for the whole run.
        Dim bGeraArquivoOK As Boolean

        ' Holds the content of parameter row 630 as text; only the exact value "1" adds the
        ' Exportado filter to the worker query, and any lookup failure falls back to "0".
        Dim sParamGeraNode As String = ""


        On Error GoTo Err_Renamed

        ' The user must hold the crMove privilege for lsUsrPrivInd; without it the sub returns
        ' silently before any query, file or progress window is touched.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crMove, 0) Then
            Exit Sub
        End If

        ' Val turns the returned parameter text into a number and yields 0 for text that does not
        ' start with digits, so a missing parameter makes the lookup below run against filial 0.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.ZENTATRA.CodEmpresa, 1))


        ' oParFil is shared class state: company, filial and sequence 630 are loaded before
        ' MontaSet, which fills Retorno and FilConteudoParam for the lookup.
        oParFil.FilCodEmpresa = CR77LibLogin.ZENTATRA.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        ' Retorno 0 means the parameter row was found; any other value is treated as "0", which
        ' exports rows whether or not they were flagged before.
        If oParFil.Retorno = 0 Then
            sParamGeraNode = oParFil.FilConteudoParam
        Else
            sParamGeraNode = "0"
        End If

        ' The count is taken with the same date, time, company, table name and sParamGeraNode as
        ' the selection below, so the percentage tracks the rows that will be processed.
        iContReg = CR77Lib.ESO_ContaReg(Strings.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.ZENTATRA.CodEmpresa, "ESO_S1202_RMRPPS", sParamGeraNode)

        If iContReg <> 0 Then
            ' Example: 8 counted rows give 12.5 per file, so the third file moves the bar to 37.5.
            dPercIncr = 100 / iContReg 'Pega Percentual de Incremento
        End If


        '/* *****************************************************************
        '    Definicao dos parametros de Pesquisa
        '************************************************************************/

        vSQLCommand = ""
        ' The command is written in the notation CR_Traduz expects: @ before the date value, $[ ]
        ' around text values and % before numeric values; the translated text in CR_SQLGerado is
        ' what actually runs.
        vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS "
        ' lstLista's text carries the generation date in characters 1 to 10 and its time in
        ' characters 14 to 21; the same slices are reused for the count and for the final UPDATE.
        vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
        vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & CR77LibLogin.ZENTATRA.CodEmpresa & "]"
        vSQLCommand = vSQLCommand & " AND Evento = $[S-1202]"
        ' With "1" a row whose Exportado is "S" is skipped, and a row never flagged (null) is
        ' still included, since a comparison with null alone would drop it.
        If sParamGeraNode = "1" Then
            vSQLCommand = vSQLCommand & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' When CR_Traduz cannot translate, the message and the generated text are shown and the
        ' sub exits at once, leaving earlier rows of this run already flagged.
        If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
            vRstRemunRPPS = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        '************************************************************************************/

        'Neste evento, cada passagem em arquivo corresponde um ID ou Evento.
        'Assim, a cada registro do recordset, gera-se um arquivo XML

        'O controle de criação de arquivos será feito indiretamente no Final do Laço,
        'sempre gerando a proxima data/hora de geração no cadastro de controle de geração de exportações.

        If Not vRstRemunRPPS.EOF Then

            ' Reset here rather than at declaration so the outcome reflects only the rows of this
            ' selection.
            bGeraArquivoOK = True
            iContArqXML = 0

            ' One pass per worker row: build the whole tree, write and sign the file, then flag
            ' the row if both steps returned 0.
            Do Until vRstRemunRPPS.EOF

                'Limpando o objeto
                oXML = New ns_evtRmnRPPS.eSocial

                ' Incremented before building, so a failed file still advances the progress bar.
                iContArqXML = iContArqXML + 1

                '/* *****************************************************************
                '		Montagem do XML
                '********************************************************************/

                '/* *****************************************************************
                'ideEvento
                '//I do Evento
                oXML.evtRmnRPPS.id = If(IsDBNull(vRstRemunRPPS.Fields("idEvento").Value), "", vRstRemunRPPS.Fields("idEvento").Value)

                ' Null becomes 0; the receipt number is only looked at when this same field equals
                ' 2.
                oXML.evtRmnRPPS.ideEvento.indRetif = If(IsDBNull(vRstRemunRPPS.Fields("indRetificacao").Value), 0, vRstRemunRPPS.Fields("indRetificacao").Value)

                ' Example: indRetificacao 2 with nrRecibo "123" sends "123"; indRetificacao 1 or
                ' null leaves nrRecibo as Empty6 even if the table holds a receipt number.
                If Not IsDBNull(vRstRemunRPPS.Fields("indRetificacao").Value) AndAlso vRstRemunRPPS.Fields("indRetificacao").Value = 2 Then
                    oXML.evtRmnRPPS.ideEvento.nrRecibo = If(IsDBNull(vRstRemunRPPS.Fields("nrRecibo").Value), "", vRstRemunRPPS.Fields("nrRecibo").Value)
                Else
                    oXML.evtRmnRPPS.ideEvento.nrRecibo = VB6VariantMethods.Empty6
                End If

                ' Numeric identity fields default to 0 and text fields to "" when null, so a
                ' missing value still produces an element rather than failing the assignment.
                oXML.evtRmnRPPS.ideEvento.indApuracao = If(IsDBNull(vRstRemunRPPS.Fields("indApuracao").Value), 0, vRstRemunRPPS.Fields("indApuracao").Value)
                oXML.evtRmnRPPS.ideEvento.perApur = If(IsDBNull(vRstRemunRPPS.Fields("perApuracao").Value), 0, vRstRemunRPPS.Fields("perApuracao").Value)
                oXML.evtRmnRPPS.ideEvento.tpAmb = If(IsDBNull(vRstRemunRPPS.Fields("tpAmb").Value), 0, vRstRemunRPPS.Fields("tpAmb").Value)
                oXML.evtRmnRPPS.ideEvento.procEmi = If(IsDBNull(vRstRemunRPPS.Fields("procEmi").Value), 0, vRstRemunRPPS.Fields("procEmi").Value)
                oXML.evtRmnRPPS.ideEvento.verProc = If(IsDBNull(vRstRemunRPPS.Fields("verProc").Value), "", vRstRemunRPPS.Fields("verProc").Value)
                'ideEvento
                '*********************************************************************/
                '*********************************************************************/
                'ideEmpregador
                oXML.evtRmnRPPS.ideEmpregador.tpInsc = If(IsDBNull(vRstRemunRPPS.Fields("tpInscricao").Value), 0, vRstRemunRPPS.Fields("tpInscricao").Value)
                ' Text fields get "" when null, matching the pattern used for the other
                ' identifiers of this event.
                oXML.evtRmnRPPS.ideEmpregador.nrInsc = If(IsDBNull(vRstRemunRPPS.Fields("nrInscricao").Value), "", vRstRemunRPPS.Fields("nrInscricao").Value)
                'ideEmpregador
                '*********************************************************************/

                '*********************************************************************/
                'ideTrabalhador

                'Cpf do Trabalhador
                oXML.evtRmnRPPS.ideTrabalhador.cpfTrab = If(IsDBNull(vRstRemunRPPS.Fields("cpfTrab").Value), "", vRstRemunRPPS.Fields("cpfTrab").Value)
                ' Both null and "" become Empty6, so a blank stored NIS is treated the same as a
                ' missing one.
                oXML.evtRmnRPPS.ideTrabalhador.nisTrab = If(IsDBNull(vRstRemunRPPS.Fields("nisTrab").Value), VB6VariantMethods.Empty6, If(vRstRemunRPPS.Fields("nisTrab").Value = "", VB6VariantMethods.Empty6, vRstRemunRPPS.Fields("nisTrab").Value))

                ' A dependant count of 0 is sent the same way as null, as Empty6, so only positive
                ' counts reach the XML.
                oXML.evtRmnRPPS.ideTrabalhador.qtdDepFP = If(IsDBNull(vRstRemunRPPS.Fields("qtdDepFP").Value), VB6VariantMethods.Empty6, If(vRstRemunRPPS.Fields("qtdDepFP").Value = 0, VB6VariantMethods.Empty6, vRstRemunRPPS.Fields("qtdDepFP").Value))

                'Inicio - Processo Judicial
                vSQLCommand = ""
                ' Judicial processes for this worker are matched on the five parent keys, without
                ' ideRecPgto, so they apply to the worker as a whole rather than to a receipt.
                vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL "
                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunRPPS.Fields("DataGeracao").Value
                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunRPPS.Fields("HoraGeracao").Value & "]"
                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunRPPS.Fields("CodEmpresa").Value & "]"
                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunRPPS.Fields("cpfTrab").Value & "]"
                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunRPPS.Fields("Competencia").Value

                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                    vRstRemunProcJud = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' Redim6 with bounds 0 to -1 leaves an empty array whose UBound6 is -1, so the
                ' first append below grows it to index 0.
                VB6ArrayMethods.Redim6(vaProcJud, 0, -1)

                If Not vRstRemunProcJud.EOF Then

                    Do Until vRstRemunProcJud.EOF
                        ' Rows with a null or zero ProcJudTpTrib are read past without adding an
                        ' entry.
                        If Not IsDBNull(vRstRemunProcJud.Fields("ProcJudTpTrib").Value) Then

                            If vRstRemunProcJud.Fields("ProcJudTpTrib").Value <> 0 Then
                                ' Append idiom used throughout: grow the upper bound by one with
                                ' RedimPreserve6, then write the new last element through UBound6.
                                VB6ArrayMethods.RedimPreserve6(vaProcJud, 0, VB6ArrayMethods.UBound6(vaProcJud, 1) + 1)
                                vaProcJud(VB6ArrayMethods.UBound6(vaProcJud, 1)).tpTrib = If(IsDBNull(vRstRemunProcJud.Fields("ProcJudTpTrib").Value), 0, vRstRemunProcJud.Fields("ProcJudTpTrib").Value)
                                vaProcJud(VB6ArrayMethods.UBound6(vaProcJud, 1)).nrProcJud = If(IsDBNull(vRstRemunProcJud.Fields("ProcJudNrProcJud").Value), "", vRstRemunProcJud.Fields("ProcJudNrProcJud").Value)
                                ' Null and 0 both end up as 0; any other stored code is passed
                                ' through unchanged.
                                vaProcJud(VB6ArrayMethods.UBound6(vaProcJud, 1)).codSusp = If(IsDBNull(vRstRemunProcJud.Fields("ProcJudCodSusp").Value), 0, If(vRstRemunProcJud.Fields("ProcJudCodSusp").Value = 0, 0, vRstRemunProcJud.Fields("ProcJudCodSusp").Value))

                            End If
                        End If
                        vRstRemunProcJud.MoveNext()

                    Loop
                    ' Assigned whenever the recordset had rows, even if every row was skipped, in
                    ' which case procJudTrab gets the empty array; with no rows the element is
                    ' left as the fresh object created it.
                    oXML.EvtRmnRPPS.ideTrabalhador.procJudTrab = vaProcJud



                End If
                'Fim - Processo Judicial


                'PG LEFT FO ARRAY X

                vSQLCommand = ""
                ' Receipts are ordered by ideRecPgto within the worker, which fixes the order of
                ' the dmDev entries in the file.
                vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC "
                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunRPPS.Fields("DataGeracao").Value
                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunRPPS.Fields("HoraGeracao").Value & "]"
                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunRPPS.Fields("CodEmpresa").Value & "]"
                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunRPPS.Fields("cpfTrab").Value & "]"
                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunRPPS.Fields("Competencia").Value
                vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                    vRstRemunReceber = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If


                ' vaDmDev is reset once per worker row and vaRemunPerApur once per receipt, so
                ' each dmDev entry carries only its own receipt's remunPerApur entry.
                VB6ArrayMethods.Redim6(vaDmDev, 0, -1)

                If Not vRstRemunReceber.EOF Then

                    Do Until vRstRemunReceber.EOF

                        'Inicio - Repetição de DmDev
                        VB6ArrayMethods.RedimPreserve6(vaDmDev, 0, VB6ArrayMethods.UBound6(vaDmDev, 1) + 1)
                        VB6ArrayMethods.Redim6(vaRemunPerApur, 0, -1)

                        ' The receipt identifier becomes ideDmDev; a null gives "", which still
                        ' creates the dmDev entry.
                        vaDmDev(VB6ArrayMethods.UBound6(vaDmDev, 1)).ideDmDev = If(IsDBNull(vRstRemunReceber.Fields("ideRecPgto").Value), "", vRstRemunReceber.Fields("ideRecPgto").Value)


                        'alterei a ordem dos blocos para ser possivel ter os codigos de categoria que podem estar null pois podem ser lançados sem a categoria,
                        If Not IsDBNull(vRstRemunReceber.Fields("codCateg").Value) AndAlso Strings.Left(vRstRemunReceber.Fields("codCateg").Value, 1) <> "4" Then 'Diferente de Servidor Estadistico conforme regra do eSocial 
                            ' Exactly one remunPerApur entry is appended per receipt in either
                            ' branch; they differ only in matricula, which comes from the row here
                            ' (Empty6 when null or "").
                            VB6ArrayMethods.RedimPreserve6(vaRemunPerApur, 0, VB6ArrayMethods.UBound6(vaRemunPerApur, 1) + 1)
                            vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).matricula = If(IsDBNull(vRstRemunReceber.Fields("matricula").Value), VB6VariantMethods.Empty6, If(vRstRemunReceber.Fields("matricula").Value = "", VB6VariantMethods.Empty6, vRstRemunReceber.Fields("matricula").Value))
                            vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).codCateg = If(IsDBNull(vRstRemunReceber.Fields("codCateg").Value), 0, vRstRemunReceber.Fields("codCateg").Value)
                        Else
                            ' Reached when codCateg is null or begins with "4"; matricula is
                            ' forced to Empty6 while codCateg still comes from the row, or 0 when
                            ' null.
                            VB6ArrayMethods.RedimPreserve6(vaRemunPerApur, 0, VB6ArrayMethods.UBound6(vaRemunPerApur, 1) + 1)
                            vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).matricula = VB6VariantMethods.Empty6 'V1.1.2
                            vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).codCateg = If(IsDBNull(vRstRemunReceber.Fields("codCateg").Value), 0, vRstRemunReceber.Fields("codCateg").Value)
                        End If

                        'InfoPerApur
                        '    ideEstabLot
                        '        remunPerApur
                        '            matricula
                        '            codCateg
                        '            itensRemun
                        '                codRubr
                        '                ideTabRubr
                        '                qtdRubr
                        '                fatorRubr
                        '                vrUnit
                        '                vrRubr
                        '            infoSaudeColet
                        '                detOper
                        '                    cnpjOper
                        '                    regANS
                        '                    vrPgTit 
                        '                    detPlano
                        '                        tpDep
                        '                        cpfDep
                        '                        nmDep
                        '                        dtNascto
                        '                        vlrPgDep
                        vSQLCommand = ""
                        ' DISTINCT pairs of establishment type and number give one ideEstab entry
                        ' per establishment that has items on this receipt; ideRecPgto and
                        ' CodPessoa narrow the parent keys to the receipt.
                        vSQLCommand = vSQLCommand & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc"
                        vSQLCommand = vSQLCommand & " FROM ESO_S1202_RMRPPS_REC_ITENS "
                        vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceber.Fields("DataGeracao").Value
                        vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceber.Fields("HoraGeracao").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceber.Fields("CodEmpresa").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceber.Fields("cpfTrab").Value & "]"
                        vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceber.Fields("Competencia").Value
                        vSQLCommand = vSQLCommand & " AND ideRecPgto = $[" & vRstRemunReceber.Fields("ideRecPgto").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceber.Fields("CodPessoa").Value
                        vSQLCommand = vSQLCommand & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc "


                        If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                            vRstRemunReceberItens = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' Emptied per receipt, so establishments from one receipt never appear
                        ' under another dmDev.
                        VB6ArrayMethods.Redim6(vaInfoPerApur, 0, -1)

                        If Not vRstRemunReceberItens.EOF Then

                            Do Until vRstRemunReceberItens.EOF

                                ' tpInsc defaults to 0 and nrInsc to "" when null, so a row with
                                ' blank establishment columns still forms its own group.
                                VB6ArrayMethods.RedimPreserve6(vaInfoPerApur, 0, VB6ArrayMethods.UBound6(vaInfoPerApur, 1) + 1)
                                vaInfoPerApur(VB6ArrayMethods.UBound6(vaInfoPerApur, 1)).tpInsc = If(IsDBNull(vRstRemunReceberItens.Fields("ideEstabLotTpInsc").Value), 0, vRstRemunReceberItens.Fields("ideEstabLotTpInsc").Value)
                                vaInfoPerApur(VB6ArrayMethods.UBound6(vaInfoPerApur, 1)).nrInsc = If(IsDBNull(vRstRemunReceberItens.Fields("ideEstabLotNrInsc").Value), "", vRstRemunReceberItens.Fields("ideEstabLotNrInsc").Value)

                                vSQLCommand = ""
                                ' Items are read again with the establishment pair of the current
                                ' DISTINCT row and sorted by CodRubr, so rubrics appear in code
                                ' order.
                                vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS "
                                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceber.Fields("DataGeracao").Value
                                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceber.Fields("HoraGeracao").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceber.Fields("CodEmpresa").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceber.Fields("cpfTrab").Value & "]"
                                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceber.Fields("Competencia").Value
                                vSQLCommand = vSQLCommand & " AND ideRecPgto = $[" & vRstRemunReceber.Fields("ideRecPgto").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceber.Fields("CodPessoa").Value
                                vSQLCommand = vSQLCommand & " AND ideEstabLotTpInsc = %" & vRstRemunReceberItens.Fields("ideEstabLotTpInsc").Value
                                vSQLCommand = vSQLCommand & " AND ideEstabLotNrInsc = $[" & vRstRemunReceberItens.Fields("ideEstabLotNrInsc").Value & "]"
                                vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, CodRubr "

                                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                                    vRstRemunPerApuItens = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Emptied per establishment before the items are appended.
                                VB6ArrayMethods.Redim6(vaItensRemun, 0, -1)
                                If Not vRstRemunPerApuItens.EOF Then

                                    Do Until vRstRemunPerApuItens.EOF
                                        VB6ArrayMethods.RedimPreserve6(vaItensRemun, 0, VB6ArrayMethods.UBound6(vaItensRemun, 1) + 1)

                                        ' Each optional numeric carries a Specified flag set True
                                        ' only for a non-null, non-zero value, mirroring the
                                        ' Empty6 rule used for the value itself a few lines below.
                                        If Not IsDBNull(vRstRemunPerApuItens.Fields("qtdRubr").Value) AndAlso vRstRemunPerApuItens.Fields("qtdRubr").Value <> 0 Then
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubrSpecified = True
                                        Else
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubrSpecified = False
                                        End If

                                        If Not IsDBNull(vRstRemunPerApuItens.Fields("fatorRubr").Value) AndAlso vRstRemunPerApuItens.Fields("fatorRubr").Value <> 0 Then
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubrSpecified = True
                                        Else
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubrSpecified = False
                                        End If

                                        If Not IsDBNull(vRstRemunPerApuItens.Fields("vrUnit").Value) AndAlso vRstRemunPerApuItens.Fields("vrUnit").Value <> 0 Then
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnitSpecified = True
                                        Else
                                            vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnitSpecified = False
                                        End If


                                        ' codRubr defaults to ""; ideTabRubr maps both null and ""
                                        ' to "", which leaves the stored value unchanged either
                                        ' way.
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).codRubr = If(IsDBNull(vRstRemunPerApuItens.Fields("codRubr").Value), "", vRstRemunPerApuItens.Fields("codRubr").Value)
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).ideTabRubr = If(IsDBNull(vRstRemunPerApuItens.Fields("ideTabRubr").Value), "", If(vRstRemunPerApuItens.Fields("ideTabRubr").Value = "", "", vRstRemunPerApuItens.Fields("ideTabRubr").Value))
                                        ' Example: qtdRubr 0 gives Empty6 with qtdRubrSpecified
                                        ' False, while 2.5 is passed through ESO_Valida_Valor with
                                        ' 2 and the flag is True; fatorRubr and vrUnit follow the
                                        ' same rule.
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubr = If(IsDBNull(vRstRemunPerApuItens.Fields("qtdRubr").Value), VB6VariantMethods.Empty6, If(vRstRemunPerApuItens.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerApuItens.Fields("qtdRubr").Value, 2)))
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubr = If(IsDBNull(vRstRemunPerApuItens.Fields("fatorRubr").Value), VB6VariantMethods.Empty6, If(vRstRemunPerApuItens.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerApuItens.Fields("fatorRubr").Value, 2)))
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnit = If(IsDBNull(vRstRemunPerApuItens.Fields("vrUnit").Value), VB6VariantMethods.Empty6, If(vRstRemunPerApuItens.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerApuItens.Fields("vrUnit").Value, 2)))
                                        ' vrRubr has no Specified flag and is not dropped on zero:
                                        ' null becomes 0 and any other value goes through
                                        ' ESO_Valida_Valor with 2.
                                        vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrRubr = If(IsDBNull(vRstRemunPerApuItens.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(vRstRemunPerApuItens.Fields("vrRubr").Value, 2))
                                        vRstRemunPerApuItens.MoveNext()
                                    Loop
                                    ' Written to the remunPerApur entry at the current upper
                                    ' bound, which is the single entry appended for this receipt;
                                    ' a later establishment of the same receipt writes this same
                                    ' field again.
                                    vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).itensRemun = VB6Support.CloneArray6(vaItensRemun, False)
                                End If

                                'Inicio Infosaude
                                vSQLCommand = ""
                                ' Operators are selected by receipt keys without the establishment
                                ' pair, so this query runs again for every establishment of the
                                ' receipt.
                                vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOP "
                                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceber.Fields("DataGeracao").Value
                                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceber.Fields("HoraGeracao").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceber.Fields("CodEmpresa").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceber.Fields("cpfTrab").Value & "]"
                                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceber.Fields("Competencia").Value
                                vSQLCommand = vSQLCommand & " AND ideRecPgto = $[" & vRstRemunReceber.Fields("ideRecPgto").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceber.Fields("CodPessoa").Value
                                vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

                                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                                    vRstRemunReceberPlSauOp = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Emptied per establishment pass, before operators are appended.
                                VB6ArrayMethods.Redim6(vaInfoSaudeColet, 0, -1)

                                If Not vRstRemunReceberPlSauOp.EOF Then

                                    Do Until vRstRemunReceberPlSauOp.EOF

                                        VB6ArrayMethods.RedimPreserve6(vaInfoSaudeColet, 0, VB6ArrayMethods.UBound6(vaInfoSaudeColet, 1) + 1)
                                        ' cnpjOper and regANS default to "", vrPgTit to 0, with a
                                        ' non-null vrPgTit passed through ESO_Valida_Valor with 2.
                                        vaInfoSaudeColet(VB6ArrayMethods.UBound6(vaInfoSaudeColet, 1)).cnpjOper = If(IsDBNull(vRstRemunReceberPlSauOp.Fields("cnpjOper").Value), "", vRstRemunReceberPlSauOp.Fields("cnpjOper").Value)
                                        vaInfoSaudeColet(VB6ArrayMethods.UBound6(vaInfoSaudeColet, 1)).regANS = If(IsDBNull(vRstRemunReceberPlSauOp.Fields("regANS").Value), "", vRstRemunReceberPlSauOp.Fields("regANS").Value)
                                        vaInfoSaudeColet(VB6ArrayMethods.UBound6(vaInfoSaudeColet, 1)).vrPgTit = If(IsDBNull(vRstRemunReceberPlSauOp.Fields("vrPgTit").Value), 0, CR77Lib.ESO_Valida_Valor(vRstRemunReceberPlSauOp.Fields("vrPgTit").Value, 2))

                                        vSQLCommand = ""
                                        ' Dependants are tied to the operator by cnpjOper and to
                                        ' the current establishment of vRstRemunReceberItens, so
                                        ' that outer row must not move until this query has been
                                        ' built.
                                        vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP "
                                        vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceberPlSauOp.Fields("DataGeracao").Value
                                        vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceberPlSauOp.Fields("HoraGeracao").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceberPlSauOp.Fields("CodEmpresa").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceberPlSauOp.Fields("cpfTrab").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceberPlSauOp.Fields("Competencia").Value
                                        vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceberPlSauOp.Fields("CodPessoa").Value
                                        vSQLCommand = vSQLCommand & " AND ideEstabLotTpInsc = %" & vRstRemunReceberItens.Fields("ideEstabLotTpInsc").Value
                                        vSQLCommand = vSQLCommand & " AND ideEstabLotNrInsc = $[" & vRstRemunReceberItens.Fields("ideEstabLotNrInsc").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND cnpjOper = $[" & vRstRemunReceberPlSauOp.Fields("cnpjOper").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND ideRecPgto = $[" & vRstRemunReceberPlSauOp.Fields("ideRecPgto").Value & "]"
                                        vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

                                        If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                                            vRstRemunReceberPlSauOpDp = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                        Else
                                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                            Exit Sub
                                        End If

                                        ' Emptied per operator, so dependants of one operator are
                                        ' not attached to the next.
                                        VB6ArrayMethods.Redim6(vaDetPlano, 0, -1)

                                        If Not vRstRemunReceberPlSauOpDp.EOF Then

                                            Do Until vRstRemunReceberPlSauOpDp.EOF
                                                VB6ArrayMethods.RedimPreserve6(vaDetPlano, 0, VB6ArrayMethods.UBound6(vaDetPlano, 1) + 1)
                                                ' tpDep maps both null and "" to "".
                                                vaDetPlano(VB6ArrayMethods.UBound6(vaDetPlano, 1)).tpDep = If(IsDBNull(vRstRemunReceberPlSauOpDp.Fields("tpDep").Value), "", If(vRstRemunReceberPlSauOpDp.Fields("tpDep").Value = "", "", vRstRemunReceberPlSauOpDp.Fields("tpDep").Value))
                                                ' A null or blank cpfDep becomes Empty6, unlike
                                                ' tpDep which stays "".
                                                vaDetPlano(VB6ArrayMethods.UBound6(vaDetPlano, 1)).cpfDep = If(IsDBNull(vRstRemunReceberPlSauOpDp.Fields("cpfDep").Value), VB6VariantMethods.Empty6, If(vRstRemunReceberPlSauOpDp.Fields("cpfDep").Value = "", VB6VariantMethods.Empty6, vRstRemunReceberPlSauOpDp.Fields("cpfDep").Value))
                                                vaDetPlano(VB6ArrayMethods.UBound6(vaDetPlano, 1)).nmDep = If(IsDBNull(vRstRemunReceberPlSauOpDp.Fields("nmDep").Value), "", vRstRemunReceberPlSauOpDp.Fields("nmDep").Value)
                                                ' The birth date is read from column dtNasctoDep and
                                                ' passed through ESO_Valida_Data; null becomes
                                                ' Empty6.
                                                vaDetPlano(VB6ArrayMethods.UBound6(vaDetPlano, 1)).dtNascto = If(IsDBNull(vRstRemunReceberPlSauOpDp.Fields("dtNasctoDep").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(vRstRemunReceberPlSauOpDp.Fields("dtNasctoDep").Value))
                                                ' Null payment becomes 0; otherwise the value goes
                                                ' through ESO_Valida_Valor with 2.
                                                vaDetPlano(VB6ArrayMethods.UBound6(vaDetPlano, 1)).vlrPgDep = If(IsDBNull(vRstRemunReceberPlSauOpDp.Fields("vlrPgDep").Value), 0, CR77Lib.ESO_Valida_Valor(vRstRemunReceberPlSauOpDp.Fields("vlrPgDep").Value, 2))
                                                vRstRemunReceberPlSauOpDp.MoveNext()
                                            Loop
                                            ' Attached only when the operator has dependants; with
                                            ' none, detPlano keeps the fresh element's default.
                                            vaInfoSaudeColet(VB6ArrayMethods.UBound6(vaInfoSaudeColet, 1)).detPlano = vaDetPlano

                                        End If

                                        vRstRemunReceberPlSauOp.MoveNext()
                                    Loop
                                    ' The copy is cast to the operator array type the XML class
                                    ' expects.
                                    vaRemunPerApur(VB6ArrayMethods.UBound6(vaRemunPerApur, 1)).infoSaudeColet = CType(VB6Support.CloneArray6(vaInfoSaudeColet, False), ns_evtRmnRPPS.TSaudeColDetOper())
                                End If


                                ' Advances to the next establishment of this receipt, which reruns
                                ' the item and health-plan queries for it.
                                vRstRemunReceberItens.MoveNext()

                            Loop  'Próximo itens à receber remuneração.

                            ' Runs once after all establishments, setting remunPerApur on the
                            ' establishment entry at the current upper bound.
                            vaInfoPerApur(VB6ArrayMethods.UBound6(vaInfoPerApur, 1)).remunPerApur = VB6Support.CloneArray6(vaRemunPerApur, False)
                        End If

                        ' Set even when the receipt had no item rows, in which case infoPerApur
                        ' gets the empty array.
                        vaDmDev(VB6ArrayMethods.UBound6(vaDmDev, 1)).infoPerApur = VB6Support.CloneArray6(vaInfoPerApur, False)
                        vRstRemunReceber.MoveNext()
                    Loop

                End If


                'PG RIGHT FO ARRAY X
                '***************************
                ' /* *****************************************************************

                'INICIO - INTERVALO DE COMPETENCIA RETROATIVA

                vSQLCommand = ""
                ' Back-pay rows share the worker's five parent keys; each row becomes one
                ' infoPerAnt entry.
                vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC_PA "
                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunRPPS.Fields("DataGeracao").Value
                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunRPPS.Fields("HoraGeracao").Value & "]"
                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunRPPS.Fields("CodEmpresa").Value & "]"
                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunRPPS.Fields("cpfTrab").Value & "]"
                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunRPPS.Fields("Competencia").Value
                vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "

                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                    vRstRemunReceberPA = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' Every back-pay array is emptied per worker row, including vaItensRemun, which
                ' the current-period block used last.
                VB6ArrayMethods.Redim6(vaInfoPerAnt, 0, -1) 'Dmev Versao 2.4
                VB6ArrayMethods.Redim6(vaRemunPerAnt, 0, -1)
                VB6ArrayMethods.Redim6(vaIdePeriodo, 0, -1)
                VB6ArrayMethods.Redim6(vaIdePeriodoIdeEstab, 0, -1)
                VB6ArrayMethods.Redim6(vaItensRemun, 0, -1)


                If Not vRstRemunReceberPA.EOF Then

                    ' When the worker has back-pay rows but no current receipt, one dmDev is
                    ' created and takes its ideDmDev from the first back-pay row, so infoPerAnt
                    ' has an owner.
                    If VB6ArrayMethods.UBound6(vaDmDev, 1) < 0 Then
                        VB6ArrayMethods.RedimPreserve6(vaDmDev, 0, 0)
                        vaDmDev(0).ideDmDev = If(IsDBNull(vRstRemunReceberPA.Fields("ideRecPgto").Value), "", vRstRemunReceberPA.Fields("ideRecPgto").Value)
                    End If

                    ' One pass per back-pay row: law identification first, then the periods,
                    ' establishments and items beneath it.
                    Do Until vRstRemunReceberPA.EOF

                        'Inicio - Repetição de DmDev
                        VB6ArrayMethods.RedimPreserve6(vaInfoPerAnt, 0, VB6ArrayMethods.UBound6(vaInfoPerAnt, 1) + 1)

                        ' dtLei and dtEf (read from column dtEfLei) go through ESO_Valida_Data,
                        ' null becoming Empty6; nrLei defaults to "".
                        vaInfoPerAnt(VB6ArrayMethods.UBound6(vaInfoPerAnt, 1)).dtLei = If(IsDBNull(vRstRemunReceberPA.Fields("dtLei").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(vRstRemunReceberPA.Fields("dtLei").Value))
                        vaInfoPerAnt(VB6ArrayMethods.UBound6(vaInfoPerAnt, 1)).nrLei = If(IsDBNull(vRstRemunReceberPA.Fields("NrLei").Value), "", vRstRemunReceberPA.Fields("NrLei").Value)
                        vaInfoPerAnt(VB6ArrayMethods.UBound6(vaInfoPerAnt, 1)).dtEf = If(IsDBNull(vRstRemunReceberPA.Fields("dtEfLei").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(vRstRemunReceberPA.Fields("dtEfLei").Value))

                        'InfoPerApur
                        '    ideEstabLot
                        '        remunPerApur
                        '            matricula
                        '            codCateg
                        '            itensRemun
                        '                codRubr
                        '                ideTabRubr
                        '                qtdRubr
                        '                fatorRubr
                        '                vrUnit
                        '                vrRubr
                        '            infoSaudeColet
                        '                detOper
                        '                    cnpjOper
                        '                    regANS
                        '                    vrPgTit 
                        '                    detPlano
                        '                        tpDep
                        '                        cpfDep
                        '                        nmDep
                        '                        dtNascto
                        '                        vlrPgDep


                        vSQLCommand = ""
                        ' DISTINCT perRef yields one idePeriodo entry per referenced period under
                        ' this back-pay row, in perRef order; ideChavePeriodo ties item rows to
                        ' their header row.
                        vSQLCommand = vSQLCommand & " SELECT DISTINCT perRef FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                        vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceberPA.Fields("DataGeracao").Value
                        vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceberPA.Fields("HoraGeracao").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceberPA.Fields("CodEmpresa").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceberPA.Fields("cpfTrab").Value & "]"
                        vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceberPA.Fields("Competencia").Value
                        vSQLCommand = vSQLCommand & " AND ideChavePeriodo = $[" & vRstRemunReceberPA.Fields("ideChavePeriodo").Value & "]"
                        vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceberPA.Fields("CodPessoa").Value
                        vSQLCommand = vSQLCommand & " ORDER BY perRef "

                        If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                            vRstRemunReceberItensPA = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If


                        ' Emptied per back-pay row so periods are not shared between infoPerAnt
                        ' entries.
                        VB6ArrayMethods.Redim6(vaIdePeriodo, 0, -1)


                        If Not vRstRemunReceberItensPA.EOF Then

                            Do Until vRstRemunReceberItensPA.EOF

                                VB6ArrayMethods.RedimPreserve6(vaIdePeriodo, 0, VB6ArrayMethods.UBound6(vaIdePeriodo, 1) + 1)
                                ' perRef is taken as stored, "" when null, with no format
                                ' conversion.
                                vaIdePeriodo(VB6ArrayMethods.UBound6(vaIdePeriodo, 1)).perRef = If(IsDBNull(vRstRemunReceberItensPA.Fields("perRef").Value), "", vRstRemunReceberItensPA.Fields("perRef").Value)


                                vSQLCommand = ""
                                ' Same grouping as the current-period block, narrowed to one
                                ' perRef, so an establishment appears once per period.
                                vSQLCommand = vSQLCommand & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc"
                                vSQLCommand = vSQLCommand & " FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                                vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceberPA.Fields("DataGeracao").Value
                                vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceberPA.Fields("HoraGeracao").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceberPA.Fields("CodEmpresa").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceberPA.Fields("cpfTrab").Value & "]"
                                vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceberPA.Fields("Competencia").Value
                                vSQLCommand = vSQLCommand & " AND ideChavePeriodo = $[" & vRstRemunReceberPA.Fields("ideChavePeriodo").Value & "]"
                                vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceberPA.Fields("CodPessoa").Value
                                vSQLCommand = vSQLCommand & " AND perRef = $[" & vRstRemunReceberItensPA.Fields("perRef").Value & "]"
                                vSQLCommand = vSQLCommand & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc "

                                If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                                    vRstRemunPerAntEstab = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Emptied per period, so establishments are collected separately
                                ' for each perRef.
                                VB6ArrayMethods.Redim6(vaIdePeriodoIdeEstab, 0, -1)

                                If Not vRstRemunPerAntEstab.EOF Then

                                    Do Until vRstRemunPerAntEstab.EOF

                                        VB6ArrayMethods.RedimPreserve6(vaIdePeriodoIdeEstab, 0, VB6ArrayMethods.UBound6(vaIdePeriodoIdeEstab, 1) + 1)
                                        ' Null establishment columns become 0 and "", as in the
                                        ' current-period block.
                                        vaIdePeriodoIdeEstab(VB6ArrayMethods.UBound6(vaIdePeriodoIdeEstab, 1)).tpInsc = If(IsDBNull(vRstRemunPerAntEstab.Fields("ideEstabLotTpInsc").Value), 0, vRstRemunPerAntEstab.Fields("ideEstabLotTpInsc").Value)
                                        vaIdePeriodoIdeEstab(VB6ArrayMethods.UBound6(vaIdePeriodoIdeEstab, 1)).nrInsc = If(IsDBNull(vRstRemunPerAntEstab.Fields("ideEstabLotNrInsc").Value), "", vRstRemunPerAntEstab.Fields("ideEstabLotNrInsc").Value)
                                        ' Each establishment gets its own remunPerAnt entry, with the
                                        ' matricula and category of the back-pay row and its own items.
                                        VB6ArrayMethods.Redim6(vaRemunPerAnt, 0, -1)
                                        ' The matricula rule matches the current period: taken
                                        ' from the back-pay row unless codCateg is null or begins
                                        ' with "4", in which case it is Empty6; one remunPerAnt
                                        ' entry per establishment either way.
                                        If Not IsDBNull(vRstRemunReceberPA.Fields("codCateg").Value) AndAlso Strings.Left(vRstRemunReceberPA.Fields("codCateg").Value, 1) <> "4" Then 'Diferente de Servidor Estadistico conforme regra do eSocial
                                            VB6ArrayMethods.RedimPreserve6(vaRemunPerAnt, 0, VB6ArrayMethods.UBound6(vaRemunPerAnt, 1) + 1)
                                            vaRemunPerAnt(VB6ArrayMethods.UBound6(vaRemunPerAnt, 1)).matricula = If(IsDBNull(vRstRemunReceberPA.Fields("matricula").Value), VB6VariantMethods.Empty6, If(vRstRemunReceberPA.Fields("matricula").Value = "", VB6VariantMethods.Empty6, vRstRemunReceberPA.Fields("matricula").Value))
                                            vaRemunPerAnt(VB6ArrayMethods.UBound6(vaRemunPerAnt, 1)).codCateg = If(IsDBNull(vRstRemunReceberPA.Fields("codCateg").Value), 0, vRstRemunReceberPA.Fields("codCateg").Value)
                                        Else
                                            VB6ArrayMethods.RedimPreserve6(vaRemunPerAnt, 0, VB6ArrayMethods.UBound6(vaRemunPerAnt, 1) + 1)
                                            vaRemunPerAnt(VB6ArrayMethods.UBound6(vaRemunPerAnt, 1)).matricula = VB6VariantMethods.Empty6 'V1.1.2
                                            vaRemunPerAnt(VB6ArrayMethods.UBound6(vaRemunPerAnt, 1)).codCateg = If(IsDBNull(vRstRemunReceberPA.Fields("codCateg").Value), 0, vRstRemunReceberPA.Fields("codCateg").Value)
                                        End If


                                        vSQLCommand = ""
                                        ' Items for one back-pay row, period and establishment,
                                        ' sorted down to CodRubr so rubrics come out in code
                                        ' order.
                                        vSQLCommand = vSQLCommand & " SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA "
                                        vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & vRstRemunReceberPA.Fields("DataGeracao").Value
                                        vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & vRstRemunReceberPA.Fields("HoraGeracao").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & vRstRemunReceberPA.Fields("CodEmpresa").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND CpfTrab = $[" & vRstRemunReceberPA.Fields("cpfTrab").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND Competencia = %" & vRstRemunReceberPA.Fields("Competencia").Value
                                        vSQLCommand = vSQLCommand & " AND ideChavePeriodo = $[" & vRstRemunReceberPA.Fields("ideChavePeriodo").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND CodPessoa = %" & vRstRemunReceberPA.Fields("CodPessoa").Value
                                        vSQLCommand = vSQLCommand & " AND perRef = $[" & vRstRemunReceberItensPA.Fields("perRef").Value & "]"
                                        vSQLCommand = vSQLCommand & " AND ideEstabLotTpInsc = %" & vRstRemunPerAntEstab.Fields("ideEstabLotTpInsc").Value
                                        vSQLCommand = vSQLCommand & " AND ideEstabLotNrInsc = $[" & vRstRemunPerAntEstab.Fields("ideEstabLotNrInsc").Value & "]"
                                        vSQLCommand = vSQLCommand & " ORDER BY Competencia, cpfTrab, CodPessoa, perRef, ideEstabLotTpInsc, ideEstabLotNrInsc, CodRubr "

                                        If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                                            vRstRemunPerAntItens = CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                        Else
                                            iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                            Exit Sub
                                        End If

                                        ' Emptied per establishment before its items are appended.
                                        VB6ArrayMethods.Redim6(vaItensRemun, 0, -1)
                                        If Not vRstRemunPerAntItens.EOF Then

                                            Do Until vRstRemunPerAntItens.EOF
                                                VB6ArrayMethods.RedimPreserve6(vaItensRemun, 0, VB6ArrayMethods.UBound6(vaItensRemun, 1) + 1)

                                                ' Same Specified and Empty6 rules as the
                                                ' current-period items: only non-null, non-zero
                                                ' quantities, factors and unit values are flagged
                                                ' and sent.
                                                If Not IsDBNull(vRstRemunPerAntItens.Fields("qtdRubr").Value) AndAlso vRstRemunPerAntItens.Fields("qtdRubr").Value <> 0 Then
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubrSpecified = True
                                                Else
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubrSpecified = False
                                                End If

                                                If Not IsDBNull(vRstRemunPerAntItens.Fields("fatorRubr").Value) AndAlso vRstRemunPerAntItens.Fields("fatorRubr").Value <> 0 Then
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubrSpecified = True
                                                Else
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubrSpecified = False
                                                End If

                                                If Not IsDBNull(vRstRemunPerAntItens.Fields("vrUnit").Value) AndAlso vRstRemunPerAntItens.Fields("vrUnit").Value <> 0 Then
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnitSpecified = True
                                                Else
                                                    vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnitSpecified = False
                                                End If

                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).codRubr = If(IsDBNull(vRstRemunPerAntItens.Fields("codRubr").Value), "", vRstRemunPerAntItens.Fields("codRubr").Value)
                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).ideTabRubr = If(IsDBNull(vRstRemunPerAntItens.Fields("ideTabRubr").Value), "", If(vRstRemunPerAntItens.Fields("ideTabRubr").Value = "", "", vRstRemunPerAntItens.Fields("ideTabRubr").Value))
                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).qtdRubr = If(IsDBNull(vRstRemunPerAntItens.Fields("qtdRubr").Value), VB6VariantMethods.Empty6, If(vRstRemunPerAntItens.Fields("qtdRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerAntItens.Fields("qtdRubr").Value, 2)))
                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).fatorRubr = If(IsDBNull(vRstRemunPerAntItens.Fields("fatorRubr").Value), VB6VariantMethods.Empty6, If(vRstRemunPerAntItens.Fields("fatorRubr").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerAntItens.Fields("fatorRubr").Value, 2)))
                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrUnit = If(IsDBNull(vRstRemunPerAntItens.Fields("vrUnit").Value), VB6VariantMethods.Empty6, If(vRstRemunPerAntItens.Fields("vrUnit").Value = 0, VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(vRstRemunPerAntItens.Fields("vrUnit").Value, 2)))
                                                ' vrRubr is kept on zero; only null is replaced by
                                                ' 0.
                                                vaItensRemun(VB6ArrayMethods.UBound6(vaItensRemun, 1)).vrRubr = If(IsDBNull(vRstRemunPerAntItens.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(vRstRemunPerAntItens.Fields("vrRubr").Value, 2))
                                                vRstRemunPerAntItens.MoveNext()
                                            Loop
                                            ' Set only when items exist; an establishment without
                                            ' item rows still gets its remunPerAnt entry with
                                            ' matricula and codCateg.
                                            vaRemunPerAnt(VB6ArrayMethods.UBound6(vaRemunPerAnt, 1)).itensRemun = VB6Support.CloneArray6(vaItensRemun, False)
                                        End If
                                        ' Attached to the establishment just appended, so each
                                        ' ideEstab entry owns its own remunPerAnt.
                                        vaIdePeriodoIdeEstab(VB6ArrayMethods.UBound6(vaIdePeriodoIdeEstab, 1)).remunPerAnt = VB6Support.CloneArray6(vaRemunPerAnt, False)

                                        vRstRemunPerAntEstab.MoveNext()
                                    Loop  'Próximo itens à receber remuneração.
                                    ' After all establishments of this perRef, the collected list
                                    ' goes to the period entry at the current upper bound.
                                    vaIdePeriodo(VB6ArrayMethods.UBound6(vaIdePeriodo, 1)).ideEstab = VB6Support.CloneArray6(vaIdePeriodoIdeEstab, False)
                                End If

                                vRstRemunReceberItensPA.MoveNext()
                            Loop
                            ' Runs only when the row had at least one perRef; otherwise the
                            ' infoPerAnt entry keeps just its law fields.
                            vaInfoPerAnt(VB6ArrayMethods.UBound6(vaInfoPerAnt, 1)).idePeriodo = VB6Support.CloneArray6(vaIdePeriodo, False)
                        End If


                        ' Advances to the next back-pay header, which starts a new infoPerAnt
                        ' entry on the next pass.
                        vRstRemunReceberPA.MoveNext()

                    Loop  'Próximo itens à receber remuneração.

                    ' Every infoPerAnt entry of the worker is hung under the last dmDev entry, the
                    ' one at the current upper bound.
                    vaDmDev(VB6ArrayMethods.UBound6(vaDmDev, 1)).infoPerAnt = VB6Support.CloneArray6(vaInfoPerAnt, False)
                End If

                'FIM - INTERVALO DE COMPETENCIA RETROATIVA

                'Inclui todos itens do array no objeto
                oXML.evtRmnRPPS.dmDev = vaDmDev

                ' This check runs for every worker, before that worker's row is marked.
                ' When it exits, the progress window is left open and no summary message is shown.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' An empty gCaminhoGeraXMLeSocial stops the export at the first worker, before
                    ' any file is written for it.
                    VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                Else
                    ' Dir6 with the Directory attribute returns "" when the folder is absent;
                    ' MkDir then creates it, and an error there goes to Err_Renamed.
                    If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                        MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                    End If
                End If

                ' Set before each generation so ClsGeraXML writes into the folder checked just
                ' above.
                oGera.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                ' A return of 0 means the file was written; any other value is kept in iRet and
                ' reported as HGERA below.
                iRet = oGera.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.EvtRmnRPPS, oXML)

                If iRet = 0 Then
                    ' Signing runs only after a successful write; the path is the folder text
                    ' followed directly by "S1202_", the idEvento and ".xml" with no separator
                    ' added, so the folder parameter must end with one, e.g. idEvento "ID1" gives
                    ' folder & "S1202_ID1.xml".
                    iRetAssinatura = oAssina.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1202_" & If(IsDBNull(vRstRemunRPPS.Fields("idEvento").Value), "", vRstRemunRPPS.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If


                ' Titles are set again on every pass; the bar value is files attempted times
                ' dPercIncr.
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iContArqXML * dPercIncr)

                ' Generation failure is tested first, so a stale iRetAssinatura from an earlier
                ' worker is never read when this worker's generation failed.
                If iRet <> 0 Then
                    bGeraArquivoOK = False
                    ' Failures accumulate into one string, e.g. " ID1 - HGERA 3 ID7 - HASSINA 2",
                    ' shown after the loop.
                    sMsgErro = sMsgErro & " " & vRstRemunRPPS.Fields("idEvento").Value & " - HGERA " & iRet
                ElseIf iRetAssinatura <> 0 Then
                    bGeraArquivoOK = False
                    sMsgErro = sMsgErro & " " & vRstRemunRPPS.Fields("idEvento").Value & " - HASSINA " & iRetAssinatura
                Else
                    ' The row is marked as exported only after its file was generated and signed.
                    ' When parameter 630 is "1", the selection above skips marked rows, so a row
                    ' whose file failed is selected again by a later run.
                    vSQLCommand = ""
                    ' Keys come from lstLista's date and time plus idEvento rather than from the
                    ' worker row's own date fields, so every row of this generation with the same
                    ' idEvento is flagged.
                    vSQLCommand = vSQLCommand & " UPDATE ESO_S1202_RMRPPS SET "
                    vSQLCommand = vSQLCommand & " Exportado = $[S] "
                    vSQLCommand = vSQLCommand & " WHERE DataGeracao = @" & Strings.Left(lstLista.Text, 10)
                    vSQLCommand = vSQLCommand & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    vSQLCommand = vSQLCommand & " AND CodEmpresa = $[" & CR77LibLogin.ZENTATRA.CodEmpresa & "]"
                    vSQLCommand = vSQLCommand & " AND Evento = $[S-1202]"
                    vSQLCommand = vSQLCommand & " AND idEvento = $[" & vRstRemunRPPS.Fields("idEvento").Value & "]"

                    If CR77Lib.oSQL.CR_Traduz(vSQLCommand, False) Then
                        ' Executed for its side effect only; no recordset is kept.
                        CR77LibLogin.ZENTATRA.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , -1)
                    Else
                        iRet = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If


                ' Moves on whether or not this worker's file succeeded, so one failure does not
                ' stop the others.
                vRstRemunRPPS.MoveNext()

            Loop

        End If

        ' Forces the bar to 100 before closing it, covering a zero count or a rounding shortfall.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        CR77Lib.oProgresso.CR_Termina()
        VB6Methods.DoEvents6()

        ' Success requires rows to have been selected and no failure on any of them; only then is
        ' the generation control for S-1202 advanced.
        If bGeraArquivoOK = True Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            'Controle de Geração de Arquivos
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1202")
        Else
            ' Shown for an empty selection as well as for partial failure; in the latter case
            ' files that did succeed stay written and their rows stay flagged.
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, MsgBoxStyle.Exclamation, Nothing)
        End If


        '// Referencias a Objetos

        vRstRemunRPPS = Nothing

        ' References are dropped at the end of a normal run; the error exits skip this step.
        vRstRemunProcJud = Nothing
        vRstRemunReceber = Nothing
        vRstRemunReceberItens = Nothing
        vRstRemunReceberPlSauOp = Nothing
        vRstRemunReceberPlSauOpDp = Nothing

        vRstRemunReceberPA = Nothing
        vRstRemunReceberItensPA = Nothing

        ' Keeps normal completion from falling into the error handler below.
        Exit Sub

Err_Renamed:
        ' Shows the error number and description, with Erl() appended to the caption; the sub then
        ' ends without the progress close or summary message of a normal run.
        iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

    End Sub

End Class
