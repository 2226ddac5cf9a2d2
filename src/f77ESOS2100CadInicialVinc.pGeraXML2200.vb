Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Builds one S-2200 evtAdmissao XML file per worker row of the generation chosen in lstLista,
    ''' signs each file and marks the row Exported = 'S'. A failing row can be skipped after the
    ''' user confirms. At the end one message reports success or lists the idEvento values that
    ''' failed.
    ''' </summary>
    Private Sub pGeraXML2200()
        Dim sSQL As String = ""
        ' Holds the S-2200 worker rows of the chosen generation and drives the label loop.
        ' ErrorHandler also reads CodPessoa from it, so it must stay open while bDesconsideraErro
        ' is True.
        Dim oRs As ADODB.Recordset
        ' Reopened for every worker with that worker's dependents. It is closed before each
        ' reopen, so only one dependent recordset is open at a time.
        Dim oRsDep As ADODB.Recordset
        ' Declared without an instance. A new eSocial object is created at the top of each row, so
        ' nothing assigned for one worker reaches the next worker's file.
        Dim oESocial As HGeraXML.ns_evtAdmissao.eSocial
        ' These detail objects are created once and reused for every row. A field that a later row
        ' does not assign keeps the value from the earlier row. The celetista object is the
        ' exception, because it is re-created per row.
        Dim oTEnderecoBrasil As HGeraXML.ns_evtAdmissao.TEnderecoBrasil = New HGeraXML.ns_evtAdmissao.TEnderecoBrasil
        ' The same instance is attached to endereco.Item for every foreign-address row. Each row's
        ' file is generated before the loop refills it, so sharing the object does not mix two
        ' rows in one output.
        Dim oTEnderecoExterior As HGeraXML.ns_evtAdmissao.TEnderecoExterior = New HGeraXML.ns_evtAdmissao.TEnderecoExterior
        ' Used only for the general workplace, which applies when codCateg is neither "104" nor
        ' "106". Its three fields are reassigned on every row that takes that branch.
        Dim oTLocalTrab As HGeraXML.ns_evtAdmissao.TLocalTrab = New HGeraXML.ns_evtAdmissao.TLocalTrab
        ' This first instance is replaced inside the tpRegimeTrab 1 branch before any field is
        ' set, so only the per-row instances ever reach the XML.
        Dim oInfoRegimeTrab As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista = New HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
        ' Shared apprentice block. It is attached to the celetista object only for category "103"
        ' with a nonzero tpInscrAprend, and both of its fields are refilled each time it is
        ' attached.
        Dim oInfoRegimeTrabAprend As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend = New HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
        ' Statutory block, attached as infoRegimeTrab.Item only when tpRegimeTrab is 2. Every
        ' field it exposes here is reassigned on each such row.
        Dim oInfoRegimeTrabEst As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario = New HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
        ' Signs each generated file in place, using the certificate serial and path held in
        ' CR77LibWS_eSocial.
        Dim oAssina As HAssinaXML.ClsAssinaXML = New HAssinaXML.ClsAssinaXML
        ' Writes one XML file per row. CaminhoArquivo is set to the output folder just before each
        ' GerarArquivo call.
        Dim oClsGerarXML As HGeraXML.ClsGeraXML = New HGeraXML.ClsGeraXML

        ' Receives the GerarArquivo result for each row, where 0 means the file was written. It
        ' also takes the return value of every CR_ExibeErros call, so read it only right after
        ' GerarArquivo.
        Dim iRet As Short
        ' Signing result for the current row, where 0 means signed. It is assigned only when
        ' generation succeeded, which is why the failure test checks iRet first.
        Dim iRetAssinaXML As Short
        ' Accumulates " idEvento - HGERA n" or " idEvento - HASSINA n" entries. It is shown only
        ' in the final warning and stays empty when every row succeeds.
        Dim vLogEvento As String = ""
        ' Number of rows ESO_ContaReg reports for the selected generation. It is used only to size
        ' the progress step, not to bound the loop.
        Dim vNroTotRegs As Integer
        ' Progress share per worker. It stays 0 when the count is 0.
        Dim vPercentual As Double
        ' Goes False on the first generation failure, signing failure or error the user skips. It
        ' decides between the success message with CR_f77CtrGerEventoSet and the warning.
        Dim bExportouAlgum As Boolean
        ' True only while oRs is on a row, which tells ErrorHandler it may read CodPessoa for the
        ' message.
        Dim bDesconsideraErro As Boolean

        ' Holds only the confirmation question text that ErrorHandler shows.
        Dim vHora As String = ""
        Dim oObservacoes() As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoContratoObservacoes
        ' Counts the rows entered so far. It is incremented before any field is read, so a row
        ' that later fails still moves the progress bar for the rows after it.
        Dim iBonus As Short
        Dim hDep() As HGeraXML.ns_evtAdmissao.TDependente
        Dim iHorario() As HGeraXML.ns_evtAdmissao.THorario
        ' Value of branch parameter 630. Only "1" adds the not-yet-exported filter to the worker
        ' SELECT.
        Dim sParamExportarESocial As String = ""
        ' Codes split from codJornadaDiaVarTFix on ";", one horario entry per code.
        Dim vHrDia() As String
        Dim iDia As Integer

        ' Single-slot array for the substituted worker of a temporary contract, filled only when
        ' cpfTrabSubstituidoTemp is non-blank.
        Dim oTIdeTrabSubstituido() As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
        ' Rebuilt per row with exactly one slot holding the union CNPJ.
        Dim oEvtAdmissaoVinculoInfoContratoFiliacaoSindical() As HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoContratoFiliacaoSindical

        ' Any runtime error jumps to ErrorHandler. There the user chooses between stopping and
        ' Resume NextEvento, which drops the rest of the failing row and moves to the next one.
        On Error GoTo ErrorHandler

        ' Errors raised during setup come before any row is current, so ErrorHandler must not read
        ' CodPessoa.
        bDesconsideraErro = False

        ' When the insert privilege check fails, the method returns before it reads any parameter,
        ' opens a recordset or writes a file.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIncluir, 0) Then
            Exit Sub
        End If

        ' The branch number comes from company parameter 1. Val yields 0 for non-numeric text, and
        ' CShort raises an error above 32767.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
        ' The branch parameter is looked up by company plus the branch taken from company
        ' parameter 1. A company parameter that is empty or non-numeric gives branch 0.
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Branch parameter 630 decides whether already exported rows are skipped. Any nonzero
        ' Retorno falls back to "0".
        oParFil.FilNroSequencial = 630
        ' MontaSet loads the parameter for the keys set just above. Retorno 0 means it was found
        ' and FilConteudoParam holds its text.
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sParamExportarESocial = oParFil.FilConteudoParam
        Else
            sParamExportarESocial = "0"
        End If

        ' lstLista.Text must hold a 10-character generation date at its start and an 8-character
        ' time starting at position 14. The same slices key the SELECT and the UPDATE below, so a
        ' change to the list layout must change all of them.
        vNroTotRegs = CR77Lib.ESO_ContaReg(VB.Left(lstLista.Text, 10), VB.Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", sParamExportarESocial)
        ' The share of the progress bar per worker: 4 rows give 25 each, so the bar reads 75 after
        ' the third row. A count of zero leaves the share at 0, and the bar stays at 0 until the
        ' final 100.
        If vNroTotRegs <> 0 Then
            ' With 3 workers each share is 33.33…, so after the last row the bar reads about
            ' 99.99. The explicit 100 after the loop completes it.
            vPercentual = 100 / vNroTotRegs
        End If

        ' sSQL is reused for the worker SELECT, the per-row dependent SELECT and the per-row
        ' UPDATE. Each build starts from an empty string.
        sSQL = ""

        ' SELECT * is needed because every column below is read by name. A renamed column fails
        ' only when that row reaches the field, and it lands in ErrorHandler.
        sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR "
        ' The date goes after the @ marker unquoted, and the time and company go inside $[...]
        ' markers. oSQL.CR_Traduz turns these into the final statement.
        sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        ' Only S-2200 rows are selected. The UPDATE below repeats the same filter, so the two must
        ' stay in step.
        sSQL = sSQL & " AND Evento = $[S-2200]"
        ' Only the value "1" hides rows already marked exported. With "0", or a missing parameter,
        ' every S-2200 row of the generation is exported again.
        If sParamExportarESocial = "1" Then
            ' Exportado Is Null keeps rows never marked, because a plain <> test would drop nulls.
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' The statement uses the @ and $[...] markers of oSQL. Only CR_SQLGerado is executed. If
        ' translation fails, the error is shown and the method exits before any file is written.
        If oSQL.CR_Traduz(sSQL, False) Then
            ' The recordset comes back already on its first row or at EOF. That position is tested
            ' right below.
            oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' Shows error 1019 with the translator's message and the generated SQL, then returns
            ' before any row is read.
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If


        ' The per-row loop is built from labels, not Do/Loop. MySubSequenciaBuscaFormacoes tests
        ' EOF and jumps back to ContinuaDeOndeParou, and NextEvento advances the recordset.
        ' bExportouAlgum starts True here, and any single failure below turns it False for the
        ' whole run.
        If Not oRs.EOF Then
            ' Marks the run as successful until a row proves otherwise, and resets the row counter
            ' before the first row.
            bExportouAlgum = True
            iBonus = 0
            ' Jumps to the EOF test at the bottom label, which sends control back to
            ' ContinuaDeOndeParou while rows remain.
            GoTo MySubSequenciaBuscaFormacoes
        Else
            ' With no matching rows the loop is skipped. bExportouAlgum stays False, so the final
            ' message is the warning with an empty failure list.
            GoTo MySubSequenciaFimSetor
        End If

' Start of the per-worker body. It is reached from the EOF test after the first read and after
' every MoveNext.
ContinuaDeOndeParou:

        ' From here on oRs sits on a valid row, so ErrorHandler may read CodPessoa from it for the
        ' message.
        bDesconsideraErro = True

        ' A fresh eSocial object per row. Optional sections set to Nothing for one worker
        ' therefore never leak into the next worker's file.
        oESocial = New HGeraXML.ns_evtAdmissao.eSocial

        ' Example: on the third worker iBonus becomes 3, and the progress call below shows 3 ×
        ' vPercentual.
        iBonus = iBonus + 1

        ' idEvento is used four times: as the event Id, in the signed file name, as the key of the
        ' UPDATE and in the failure log. A null value becomes an empty Id here.
        oESocial.evtAdmissao.Id = If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value)

        ' nrRecibo is filled only when indRetificacao is 2. Every other value, null included,
        ' leaves it Empty6.
        oESocial.evtAdmissao.ideEvento.indRetif = If(IsDBNull(oRs.Fields("indRetificacao").Value), 0, oRs.Fields("indRetificacao").Value)
        ' Example: indRetificacao 2 copies nrRecibo, or "" when it is null, while indRetificacao 1
        ' leaves nrRecibo as Empty6.
        If Not IsDBNull(oRs.Fields("indRetificacao").Value) AndAlso oRs.Fields("indRetificacao").Value = 2 Then
            oESocial.evtAdmissao.ideEvento.nrRecibo = If(IsDBNull(oRs.Fields("nrRecibo").Value), "", oRs.Fields("nrRecibo").Value)
        Else
            oESocial.evtAdmissao.ideEvento.nrRecibo = VB6VariantMethods.Empty6
        End If
        ' Numeric header fields fall back to 0 and text fields to "" when the column is null.
        oESocial.evtAdmissao.ideEvento.tpAmb = If(IsDBNull(oRs.Fields("tpAmb").Value), 0, oRs.Fields("tpAmb").Value)
        oESocial.evtAdmissao.ideEvento.procEmi = If(IsDBNull(oRs.Fields("procEmi").Value), 0, oRs.Fields("procEmi").Value)
        oESocial.evtAdmissao.ideEvento.verProc = If(IsDBNull(oRs.Fields("verProc").Value), "", oRs.Fields("verProc").Value)
        oESocial.evtAdmissao.ideEmpregador.tpInsc = If(IsDBNull(oRs.Fields("tpInscricao").Value), 0, oRs.Fields("tpInscricao").Value)
        ' The employer's registration number is copied as stored, with no formatting.
        oESocial.evtAdmissao.ideEmpregador.nrInsc = If(IsDBNull(oRs.Fields("nrInscricao").Value), "", oRs.Fields("nrInscricao").Value)


        'trabalhador
        oESocial.evtAdmissao.trabalhador.cpfTrab = If(IsDBNull(oRs.Fields("cpfTrab").Value), "", oRs.Fields("cpfTrab").Value)
        oESocial.evtAdmissao.trabalhador.nisTrab = If(IsDBNull(oRs.Fields("nisTrab").Value), "", oRs.Fields("nisTrab").Value)
        oESocial.evtAdmissao.trabalhador.nmTrab = If(IsDBNull(oRs.Fields("nomeTrab").Value), "", oRs.Fields("nomeTrab").Value)
        oESocial.evtAdmissao.trabalhador.sexo = If(IsDBNull(oRs.Fields("Sexo").Value), "", oRs.Fields("Sexo").Value)
        ' A null race/colour becomes 0.
        oESocial.evtAdmissao.trabalhador.racaCor = If(IsDBNull(oRs.Fields("RacaCor").Value), 0, oRs.Fields("RacaCor").Value)

        ' The Specified flag follows the same rule as the value on the next statement: null and 0
        ' both count as no marital status.
        If Not IsDBNull(oRs.Fields("EstadoCivil").Value) AndAlso oRs.Fields("EstadoCivil").Value <> 0 Then
            oESocial.evtAdmissao.trabalhador.estCivSpecified = True
        Else
            oESocial.evtAdmissao.trabalhador.estCivSpecified = False
        End If

        ' Example: EstadoCivil 0 gives estCiv Empty6 and estCivSpecified False, while 2 gives
        ' estCiv 2 and estCivSpecified True.
        oESocial.evtAdmissao.trabalhador.estCiv = If(IsDBNull(oRs.Fields("EstadoCivil").Value), VB6VariantMethods.Empty6, If(oRs.Fields("EstadoCivil").Value = 0, VB6VariantMethods.Empty6, oRs.Fields("EstadoCivil").Value))
        ' Left-pads to two digits: 7 becomes "07", 12 stays "12".
        oESocial.evtAdmissao.trabalhador.grauInstr = If(IsDBNull(oRs.Fields("grauInstrucao").Value), "", VB.Right("0" & oRs.Fields("grauInstrucao").Value, 2))

        ' When cadIni is "N", a null first-job flag becomes an empty string. For any other cadIni
        ' it stays Empty6.
        If Not IsDBNull(oRs.Fields("cadIni").Value) AndAlso oRs.Fields("cadIni").Value = "N" Then
            oESocial.evtAdmissao.trabalhador.indPriEmpr = If(IsDBNull(oRs.Fields("indPrimeiroEmprego").Value), "", oRs.Fields("indPrimeiroEmprego").Value)
        Else
            oESocial.evtAdmissao.trabalhador.indPriEmpr = If(IsDBNull(oRs.Fields("indPrimeiroEmprego").Value), VB6VariantMethods.Empty6, oRs.Fields("indPrimeiroEmprego").Value)
        End If
        ' Optional text columns follow the pattern used throughout: null and "" both become
        ' Empty6, and any other text is copied unchanged.
        oESocial.evtAdmissao.trabalhador.nmSoc = If(IsDBNull(oRs.Fields("nomeSoc").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nomeSoc").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nomeSoc").Value))

        'nascimento
        oESocial.evtAdmissao.trabalhador.nascimento.dtNascto = If(IsDBNull(oRs.Fields("dtNascto").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtNascto").Value))
        oESocial.evtAdmissao.trabalhador.nascimento.codMunic = If(IsDBNull(oRs.Fields("codMunicipioNascto").Value), VB6VariantMethods.Empty6, If(oRs.Fields("codMunicipioNascto").Value = "", VB6VariantMethods.Empty6, oRs.Fields("codMunicipioNascto").Value))

        ' ufSpecified and uf share one condition: null or empty ufNascto means no state. A present
        ' code is mapped through CR_f77GetUFeSocial.
        If Not IsDBNull(oRs.Fields("ufNascto").Value) AndAlso oRs.Fields("ufNascto").Value <> "" Then
            oESocial.evtAdmissao.trabalhador.nascimento.ufSpecified = True
        Else
            oESocial.evtAdmissao.trabalhador.nascimento.ufSpecified = False
        End If

        ' The "" & prefix makes the value a string before the lookup. The value is mapped only
        ' when the Specified flag above was set True.
        oESocial.evtAdmissao.trabalhador.nascimento.uf = If(IsDBNull(oRs.Fields("ufNascto").Value), VB6VariantMethods.Empty6, If(oRs.Fields("ufNascto").Value = "", VB6VariantMethods.Empty6, CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufNascto").Value)))
        ' Birth and nationality countries are required text, so null gives "" and not Empty6.
        oESocial.evtAdmissao.trabalhador.nascimento.paisNascto = If(IsDBNull(oRs.Fields("paisNascto").Value), "", oRs.Fields("paisNascto").Value)
        oESocial.evtAdmissao.trabalhador.nascimento.paisNac = If(IsDBNull(oRs.Fields("paisNacionalidade").Value), "", oRs.Fields("paisNacionalidade").Value)
        ' Parent names are optional: null or "" becomes Empty6.
        oESocial.evtAdmissao.trabalhador.nascimento.nmMae = If(IsDBNull(oRs.Fields("NomeMae").Value), VB6VariantMethods.Empty6, If(oRs.Fields("NomeMae").Value = "", VB6VariantMethods.Empty6, oRs.Fields("NomeMae").Value))
        oESocial.evtAdmissao.trabalhador.nascimento.nmPai = If(IsDBNull(oRs.Fields("nomePai").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nomePai").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nomePai").Value))

        'documentos
        If Not IsDBNull(oRs.Fields("nrCtps").Value) AndAlso oRs.Fields("nrCtps").Value <> "" Then
            ' Each document group is kept only when its number column is non-empty. Otherwise the
            ' whole group is set to Nothing.
            oESocial.evtAdmissao.trabalhador.documentos.CTPS.nrCtps = If(IsDBNull(oRs.Fields("nrCtps").Value), "", oRs.Fields("nrCtps").Value)
            oESocial.evtAdmissao.trabalhador.documentos.CTPS.serieCtps = If(IsDBNull(oRs.Fields("serieCtps").Value), "", oRs.Fields("serieCtps").Value)
            ' The CTPS state is mapped through CR_f77GetUFeSocial like every other UF in this
            ' method. Null gives "".
            oESocial.evtAdmissao.trabalhador.documentos.CTPS.ufCtps = If(IsDBNull(oRs.Fields("ufCtps").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufCtps").Value))
        Else
            ' Setting the group to Nothing drops it from this worker's event. The next row starts
            ' from a fresh eSocial object.
            oESocial.evtAdmissao.trabalhador.documentos.CTPS = Nothing
        End If
        If Not IsDBNull(oRs.Fields("nrRIC").Value) AndAlso oRs.Fields("nrRIC").Value <> "" Then
            ' The RIC group is built from its number, issuing body and issue date. All three come
            ' from this row.
            oESocial.evtAdmissao.trabalhador.documentos.RIC.nrRic = If(IsDBNull(oRs.Fields("nrRIC").Value), "", oRs.Fields("nrRIC").Value)
            oESocial.evtAdmissao.trabalhador.documentos.RIC.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRIC").Value), "", oRs.Fields("orgaoEmissorRIC").Value)
            oESocial.evtAdmissao.trabalhador.documentos.RIC.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRIC").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExpedicaoRIC").Value))
        Else
            oESocial.evtAdmissao.trabalhador.documentos.RIC = Nothing
        End If

        If Not IsDBNull(oRs.Fields("nrRG").Value) AndAlso oRs.Fields("nrRG").Value <> "" Then
            oESocial.evtAdmissao.trabalhador.documentos.RG.nrRg = If(IsDBNull(oRs.Fields("nrRG").Value), "", oRs.Fields("nrRG").Value)
            oESocial.evtAdmissao.trabalhador.documentos.RG.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRG").Value), "", oRs.Fields("orgaoEmissorRG").Value)

            ' Here dtExpedSpecified needs a value that IsDate6 accepts. The value assignment below
            ' only checks for null.
            If Not IsDBNull(oRs.Fields("dtExpedicaoRG").Value) AndAlso VB6Methods.IsDate6(oRs.Fields("dtExpedicaoRG").Value) Then
                oESocial.evtAdmissao.trabalhador.documentos.RG.dtExpedSpecified = True
            Else
                oESocial.evtAdmissao.trabalhador.documentos.RG.dtExpedSpecified = False
            End If

            ' The RG date is converted whenever it is non-null, even when dtExpedSpecified was set
            ' False just above.
            oESocial.evtAdmissao.trabalhador.documentos.RG.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRG").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExpedicaoRG").Value))
        Else
            oESocial.evtAdmissao.trabalhador.documentos.RG = Nothing
        End If

        If Not IsDBNull(oRs.Fields("nrRNE").Value) AndAlso oRs.Fields("nrRNE").Value <> "" Then
            ' RNE follows the same rule as RIC: present only when nrRNE is non-empty.
            oESocial.evtAdmissao.trabalhador.documentos.RNE.nrRne = If(IsDBNull(oRs.Fields("nrRNE").Value), "", oRs.Fields("nrRNE").Value)
            oESocial.evtAdmissao.trabalhador.documentos.RNE.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorRNE").Value), "", oRs.Fields("orgaoEmissorRNE").Value)
            oESocial.evtAdmissao.trabalhador.documentos.RNE.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoRNE").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExpedicaoRNE").Value))
        Else
            oESocial.evtAdmissao.trabalhador.documentos.RNE = Nothing
        End If
        If Not IsDBNull(oRs.Fields("nrOC").Value) AndAlso oRs.Fields("nrOC").Value <> "" Then
            ' OC also carries a validity date, converted like the issue date.
            oESocial.evtAdmissao.trabalhador.documentos.OC.nrOc = If(IsDBNull(oRs.Fields("nrOC").Value), "", oRs.Fields("nrOC").Value)
            oESocial.evtAdmissao.trabalhador.documentos.OC.orgaoEmissor = If(IsDBNull(oRs.Fields("orgaoEmissorOC").Value), "", oRs.Fields("orgaoEmissorOC").Value)
            oESocial.evtAdmissao.trabalhador.documentos.OC.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoOC").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExpedicaoOC").Value))
            oESocial.evtAdmissao.trabalhador.documentos.OC.dtValid = If(IsDBNull(oRs.Fields("dtValidadeOC").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtValidadeOC").Value))
        Else
            oESocial.evtAdmissao.trabalhador.documentos.OC = Nothing
        End If
        If Not IsDBNull(oRs.Fields("nrCNH").Value) AndAlso oRs.Fields("nrCNH").Value <> "" Then
            ' CNH takes six fields, and the state goes through the same UF mapping as the other
            ' addresses.
            oESocial.evtAdmissao.trabalhador.documentos.CNH.nrRegCnh = If(IsDBNull(oRs.Fields("nrCNH").Value), "", oRs.Fields("nrCNH").Value)
            oESocial.evtAdmissao.trabalhador.documentos.CNH.dtExped = If(IsDBNull(oRs.Fields("dtExpedicaoCNH").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExpedicaoCNH").Value))
            oESocial.evtAdmissao.trabalhador.documentos.CNH.ufCnh = If(IsDBNull(oRs.Fields("ufCNH").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufCNH").Value))
            oESocial.evtAdmissao.trabalhador.documentos.CNH.dtValid = If(IsDBNull(oRs.Fields("dtValidadeCNH").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtValidadeCNH").Value))
            oESocial.evtAdmissao.trabalhador.documentos.CNH.dtPriHab = If(IsDBNull(oRs.Fields("dtPriHab").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtPriHab").Value))
            oESocial.evtAdmissao.trabalhador.documentos.CNH.categoriaCnh = If(IsDBNull(oRs.Fields("categoriaCNH").Value), "", oRs.Fields("categoriaCNH").Value)
        Else
            oESocial.evtAdmissao.trabalhador.documentos.CNH = Nothing
        End If

        'endereco
        If Not IsDBNull(oRs.Fields("paisResidenciaEndExt").Value) AndAlso oRs.Fields("paisResidenciaEndExt").Value <> "" Then
            ' A non-empty residence country selects the foreign address. Otherwise the Brazilian
            ' address is filled from the EndBR columns.
            oTEnderecoExterior.paisResid = If(IsDBNull(oRs.Fields("paisResidenciaEndExt").Value), "", oRs.Fields("paisResidenciaEndExt").Value)
            oTEnderecoExterior.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroEndExt").Value), "", oRs.Fields("descLogradouroEndExt").Value)
            ' A null or empty street number becomes the literal "S/N". Example: "" gives "S/N" and
            ' "120" stays "120".
            oTEnderecoExterior.nrLograd = If(IsDBNull(oRs.Fields("nrLogradouroEndExt").Value), "S/N", If(oRs.Fields("nrLogradouroEndExt").Value = "", "S/N", oRs.Fields("nrLogradouroEndExt").Value))
            oTEnderecoExterior.complemento = If(IsDBNull(oRs.Fields("complementoEndExt").Value), VB6VariantMethods.Empty6, If(oRs.Fields("complementoEndExt").Value = "", VB6VariantMethods.Empty6, oRs.Fields("complementoEndExt").Value))
            oTEnderecoExterior.bairro = If(IsDBNull(oRs.Fields("bairroEndExt").Value), VB6VariantMethods.Empty6, If(oRs.Fields("bairroEndExt").Value = "", VB6VariantMethods.Empty6, oRs.Fields("bairroEndExt").Value))
            oTEnderecoExterior.nmCid = If(IsDBNull(oRs.Fields("nomeCidadeEndExt").Value), "", oRs.Fields("nomeCidadeEndExt").Value)
            oTEnderecoExterior.codPostal = If(IsDBNull(oRs.Fields("codPostalEndExt").Value), VB6VariantMethods.Empty6, If(oRs.Fields("codPostalEndExt").Value = "", VB6VariantMethods.Empty6, oRs.Fields("codPostalEndExt").Value))
            oESocial.evtAdmissao.trabalhador.endereco.Item = oTEnderecoExterior
        Else
            ' Brazilian address branch, taken whenever the foreign country column is null or
            ' empty.
            oTEnderecoBrasil.tpLograd = If(IsDBNull(oRs.Fields("tpLogradouroEndBR").Value), "", oRs.Fields("tpLogradouroEndBR").Value)
            oTEnderecoBrasil.dscLograd = If(IsDBNull(oRs.Fields("descLogradouroEndBR").Value), "", oRs.Fields("descLogradouroEndBR").Value)
            oTEnderecoBrasil.nrLograd = If(IsDBNull(oRs.Fields("nrLogradouroEndBR").Value), "S/N", If(oRs.Fields("nrLogradouroEndBR").Value = "", "S/N", oRs.Fields("nrLogradouroEndBR").Value))
            oTEnderecoBrasil.complemento = If(IsDBNull(oRs.Fields("complementoEndBR").Value), VB6VariantMethods.Empty6, If(oRs.Fields("complementoEndBR").Value = "", VB6VariantMethods.Empty6, oRs.Fields("complementoEndBR").Value))
            oTEnderecoBrasil.bairro = If(IsDBNull(oRs.Fields("bairroEndBR").Value), VB6VariantMethods.Empty6, If(oRs.Fields("bairroEndBR").Value = "", VB6VariantMethods.Empty6, oRs.Fields("bairroEndBR").Value))
            oTEnderecoBrasil.cep = If(IsDBNull(oRs.Fields("cepEndBR").Value), "", oRs.Fields("cepEndBR").Value)
            ' A null municipality code becomes 0.
            oTEnderecoBrasil.codMunic = If(IsDBNull(oRs.Fields("codMunicipioEndBR").Value), 0, oRs.Fields("codMunicipioEndBR").Value)
            oTEnderecoBrasil.uf = If(IsDBNull(oRs.Fields("ufEndBR").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufEndBR").Value))
            ' endereco.Item takes either address type, and whichever branch ran decides which one
            ' is written.
            oESocial.evtAdmissao.trabalhador.endereco.Item = oTEnderecoBrasil
        End If

        'trabEstrangeiro
        If Not IsDBNull(oRs.Fields("dtChegadaEstrang").Value) AndAlso IsDate(oRs.Fields("dtChegadaEstrang").Value) Then
            ' The foreign-worker group needs a non-null dtChegadaEstrang that IsDate accepts.
            ' Otherwise it is removed.
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro.dtChegadaSpecified = True
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro.dtChegada = If(IsDBNull(oRs.Fields("dtChegadaEstrang").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtChegadaEstrang").Value))
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro.classTrabEstrang = If(IsDBNull(oRs.Fields("classTrabEstrang").Value), 0, oRs.Fields("classTrabEstrang").Value)
            ' Only the exact text "S" yields "S", and any other stored value yields "N".
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro.casadoBr = If(oRs.Fields("casadoBrEstrang").Value = "S", "S", "N")
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro.filhosBr = If(oRs.Fields("filhosBrEstrang").Value = "S", "S", "N")
        Else
            oESocial.evtAdmissao.trabalhador.trabEstrangeiro = Nothing
        End If

        'infoDeficiencia
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.defFisica = If("" & oRs.Fields("defMotoraInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.defVisual = If("" & oRs.Fields("defVisualInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.defAuditiva = If("" & oRs.Fields("defAuditivaInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.defMental = If("" & oRs.Fields("defMentalInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.defIntelectual = If("" & oRs.Fields("defIntelectualInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.reabReadap = If("" & oRs.Fields("reabilitacaoInfoDefic").Value = "S", "S", "N")
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.infoCota = If(oRs.Fields("infoCota").Value = "S", "S", "N")
        ' The deficiency observation is optional: null or "" becomes Empty6.
        oESocial.evtAdmissao.trabalhador.infoDeficiencia.observacao = If(IsDBNull(oRs.Fields("ObservacaoInfoDefic").Value), VB6VariantMethods.Empty6, If(oRs.Fields("ObservacaoInfoDefic").Value = "", VB6VariantMethods.Empty6, oRs.Fields("ObservacaoInfoDefic").Value))

        'Dependentes
        sSQL = ""
        ' Dependents are matched on this worker's own generation keys and chvIdentificacao, read
        ' from oRs instead of lstLista. NroDependente ordering sets their order in the XML.
        sSQL = sSQL & " SELECT * FROM ESO_CAD_TRABALHADOR_DEP "
        sSQL = sSQL & " WHERE DataGeracao = @" & oRs.Fields("DataGeracao").Value
        sSQL = sSQL & " AND HoraGeracao = $[" & oRs.Fields("HoraGeracao").Value & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & oRs.Fields("CodEmpresa").Value & "]"
        sSQL = sSQL & " AND chvIdentificacao = $[" & oRs.Fields("chvIdentificacao").Value & "]"
        sSQL = sSQL & " ORDER BY NroDependente ASC "

        ' On the first worker oRsDep is still Nothing. Later workers close the previous worker's
        ' dependents before reopening.
        If Not oRsDep Is Nothing Then
            oRsDep.Close()
        End If
        oRsDep = Nothing

        ' When translation fails, the method shows error 1019 and returns mid-loop. Rows marked
        ' before this point stay marked.
        If oSQL.CR_Traduz(sSQL, False) Then
            oRsDep = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' A worker with no dependent rows skips the array entirely.
        If Not oRsDep.EOF Then
            ' Starts an empty array with upper bound -1. The first RedimPreserve6 in the loop then
            ' creates index 0, and every later row appends one slot.
            VB6ArrayMethods.Redim6(hDep, 0, -1)

            Do While Not oRsDep.EOF

                ' Grows by one slot per dependent. Example: three dependents leave the upper bound
                ' at 2, and every write uses UBound6 to reach the newest slot.
                VB6ArrayMethods.RedimPreserve6(hDep, 0, VB6ArrayMethods.UBound6(hDep, 1) + 1)

                hDep(VB6ArrayMethods.UBound6(hDep, 1)).tpDep = If(IsDBNull(oRsDep.Fields("tpDep").Value), "", oRsDep.Fields("tpDep").Value)
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).nmDep = If(IsDBNull(oRsDep.Fields("nomeDep").Value), "", oRsDep.Fields("nomeDep").Value)
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).dtNascto = If(IsDBNull(oRsDep.Fields("dtNascto").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRsDep.Fields("dtNascto").Value))
                ' An optional dependent CPF maps null and "" to Empty6.
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).cpfDep = If(IsDBNull(oRsDep.Fields("cpfDep").Value), VB6VariantMethods.Empty6, If(oRsDep.Fields("cpfDep").Value = "", VB6VariantMethods.Empty6, oRsDep.Fields("cpfDep").Value))
                ' Each dependent flag is "S" only for stored "S", and null becomes "N" through the
                ' "" & prefix.
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).depIRRF = If("" & oRsDep.Fields("depIRRF").Value = "S", "S", "N")
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).depSF = If("" & oRsDep.Fields("depSF").Value = "S", "S", "N")
                hDep(VB6ArrayMethods.UBound6(hDep, 1)).incTrab = If("" & oRsDep.Fields("incTrab").Value = "S", "S", "N")
                ' MoveNext sits at the end of the loop body so every dependent row is read exactly
                ' once before the EOF test.
                oRsDep.MoveNext()
            Loop

            ' Assigned only when dependents exist. A worker without rows keeps the dependente
            ' member of the fresh eSocial object untouched.
            oESocial.evtAdmissao.trabalhador.dependente = hDep
        End If

        'trabalhadorAposentado
        If Not IsDBNull(oRs.Fields("trabAposentado").Value) AndAlso oRs.Fields("trabAposentado").Value = "S" Then
            ' Inside this branch the value is already known to be "S", so the inner If always
            ' yields "S".
            oESocial.evtAdmissao.trabalhador.aposentadoria.trabAposent = If(oRs.Fields("trabAposentado").Value = "S", "S", "N")
        Else
            ' Any value other than "S", null included, removes the retirement group.
            oESocial.evtAdmissao.trabalhador.aposentadoria = Nothing
        End If
        ' The contact group is kept when at least one of the four columns is non-empty. Each empty
        ' one becomes Empty6, and phones pass through ESO_Valida_Fone.
        If (Not IsDBNull(oRs.Fields("fonePrincipalContato").Value) AndAlso oRs.Fields("fonePrincipalContato").Value <> "") OrElse
            (Not IsDBNull(oRs.Fields("foneAlternativoContato").Value) AndAlso oRs.Fields("foneAlternativoContato").Value <> "") OrElse
            (Not IsDBNull(oRs.Fields("emaiPrincipalContato").Value) AndAlso oRs.Fields("emaiPrincipalContato").Value <> "") OrElse
            (Not IsDBNull(oRs.Fields("emaiAlternativoContato").Value) AndAlso oRs.Fields("emaiAlternativoContato").Value <> "") Then

            ' Phones pass through CR77Lib.ESO_Valida_Fone only when non-empty. E-mails are copied
            ' as stored.
            oESocial.evtAdmissao.trabalhador.contato.fonePrinc = If(IsDBNull(oRs.Fields("fonePrincipalContato").Value), VB6VariantMethods.Empty6, If(oRs.Fields("fonePrincipalContato").Value = "", VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Fone("" & oRs.Fields("fonePrincipalContato").Value)))
            oESocial.evtAdmissao.trabalhador.contato.foneAlternat = If(IsDBNull(oRs.Fields("foneAlternativoContato").Value), VB6VariantMethods.Empty6, If(oRs.Fields("foneAlternativoContato").Value = "", VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Fone("" & oRs.Fields("foneAlternativoContato").Value)))
            oESocial.evtAdmissao.trabalhador.contato.emailPrinc = If(IsDBNull(oRs.Fields("emaiPrincipalContato").Value), VB6VariantMethods.Empty6, If(oRs.Fields("emaiPrincipalContato").Value = "", VB6VariantMethods.Empty6, oRs.Fields("emaiPrincipalContato").Value))
            oESocial.evtAdmissao.trabalhador.contato.emailAlternat = If(IsDBNull(oRs.Fields("emaiAlternativoContato").Value), VB6VariantMethods.Empty6, If(oRs.Fields("emaiAlternativoContato").Value = "", VB6VariantMethods.Empty6, oRs.Fields("emaiAlternativoContato").Value))
        Else
            ' With all four contact columns null or empty the contact group is removed.
            oESocial.evtAdmissao.trabalhador.contato = Nothing
        End If

        ' Required link fields: matricula null becomes "", and the regime codes null become 0.
        oESocial.evtAdmissao.vinculo.matricula = If(IsDBNull(oRs.Fields("matricula").Value), "", oRs.Fields("matricula").Value)
        oESocial.evtAdmissao.vinculo.tpRegTrab = If(IsDBNull(oRs.Fields("tpRegimeTrab").Value), 0, oRs.Fields("tpRegimeTrab").Value)
        oESocial.evtAdmissao.vinculo.tpRegPrev = If(IsDBNull(oRs.Fields("tpRegimePrev").Value), 0, oRs.Fields("tpRegimePrev").Value)
        ' The preliminary-information receipt is optional, so null or "" becomes Empty6.
        oESocial.evtAdmissao.vinculo.nrRecInfPrelim = If(IsDBNull(oRs.Fields("nrRecINfPrelim").Value), VB6VariantMethods.Empty6, If(oRs.Fields("nrRecINfPrelim").Value = "", VB6VariantMethods.Empty6, oRs.Fields("nrRecINfPrelim").Value))

        ' cadIni is copied here, and it also gates indPriEmpr above and the leave and termination
        ' groups below.
        oESocial.evtAdmissao.vinculo.cadIni = If(IsDBNull(oRs.Fields("cadIni").Value), "", oRs.Fields("cadIni").Value)

        ' tpRegimeTrab 1 fills the celetista block and 2 the statutory block. Any other value
        ' leaves infoRegimeTrab.Item unset.
        If oRs.Fields("tpRegimeTrab").Value = 1 Then
            ' Re-created per row so trabTemporario, aprend and ideTrabSubstituido from an earlier
            ' worker cannot remain attached.
            oInfoRegimeTrab = New HGeraXML.ns_evtAdmissao.EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
            ' Celetista admission fields. Dates go through ESO_Valida_Data, and null codes become
            ' 0.
            oInfoRegimeTrab.dtAdm = If(IsDBNull(oRs.Fields("DtAdmissao").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("DtAdmissao").Value))
            oInfoRegimeTrab.tpAdmissao = If(IsDBNull(oRs.Fields("tpAdmissao").Value), 0, oRs.Fields("tpAdmissao").Value)
            oInfoRegimeTrab.indAdmissao = If(IsDBNull(oRs.Fields("indAdmissao").Value), 0, oRs.Fields("indAdmissao").Value)
            oInfoRegimeTrab.tpRegJor = If(IsDBNull(oRs.Fields("tpRegimeJor").Value), 0, oRs.Fields("tpRegimeJor").Value)
            oInfoRegimeTrab.natAtividade = If(IsDBNull(oRs.Fields("natAtividade").Value), 0, oRs.Fields("natAtividade").Value)

            ' A base month of 0 is treated like null: dtBaseSpecified is False and dtBase is
            ' Empty6.
            If Not IsDBNull(oRs.Fields("mesdataBase").Value) AndAlso oRs.Fields("mesdataBase").Value <> 0 Then
                oInfoRegimeTrab.dtBaseSpecified = True
            Else
                oInfoRegimeTrab.dtBaseSpecified = False
            End If

            ' Example: mesdataBase 5 sends 5 with dtBaseSpecified True, while 0 sends Empty6 with
            ' dtBaseSpecified False.
            oInfoRegimeTrab.dtBase = If(IsDBNull(oRs.Fields("mesdataBase").Value), VB6VariantMethods.Empty6, If(oRs.Fields("mesdataBase").Value = 0, VB6VariantMethods.Empty6, oRs.Fields("mesdataBase").Value))
            ' The union CNPJ is required text, so null gives "".
            oInfoRegimeTrab.cnpjSindCategProf = If(IsDBNull(oRs.Fields("cnpjSindCategProf").Value), "", oRs.Fields("cnpjSindCategProf").Value)

            ' A null FGTS option becomes 0. The option date below is flagged Specified only when
            ' IsDate accepts it.
            oInfoRegimeTrab.FGTS.opcFGTS = If(IsDBNull(oRs.Fields("optanteFGTS").Value), 0, oRs.Fields("optanteFGTS").Value)
            If Not IsDBNull(oRs.Fields("dtOpcaoFGTS").Value) AndAlso IsDate(oRs.Fields("dtOpcaoFGTS").Value) Then
                oInfoRegimeTrab.FGTS.dtOpcFGTSSpecified = True
            Else
                oInfoRegimeTrab.FGTS.dtOpcFGTSSpecified = False
            End If
            ' The date is converted whenever non-null, independent of the Specified flag set just
            ' above.
            oInfoRegimeTrab.FGTS.dtOpcFGTS = If(IsDBNull(oRs.Fields("dtOpcaoFGTS").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtOpcaoFGTS").Value))

            ' codCateg is compared as text here and in the "103", "104" and "111" tests below. A
            ' numeric column must still render exactly as these strings.
            If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso oRs.Fields("codCateg").Value = "106" Then
                ' The temporary-worker block is built only for codCateg "106", and any other
                ' category sets it to Nothing.
                oInfoRegimeTrab.trabTemporario.hipLeg = If(IsDBNull(oRs.Fields("hipLeg").Value), 0, oRs.Fields("hipLeg").Value)
                ' The leading "" & before each column turns a null piece into an empty one, so the
                ' four justification parts concatenate in order.
                oInfoRegimeTrab.trabTemporario.justContr = "" & oRs.Fields("justContr1").Value & "" & oRs.Fields("justContr2").Value & "" & oRs.Fields("justContr3").Value & "" & oRs.Fields("justContr4").Value
                ' Inclusion type and the service taker's inscription come from the AlocTemp
                ' columns, with 0 and "" when null.
                oInfoRegimeTrab.trabTemporario.tpInclContr = If(IsDBNull(oRs.Fields("tpInclContr").Value), 0, oRs.Fields("tpInclContr").Value)
                oInfoRegimeTrab.trabTemporario.ideTomadorServ.tpInsc = If(IsDBNull(oRs.Fields("tpInscrAlocTemp").Value), 0, oRs.Fields("tpInscrAlocTemp").Value)
                oInfoRegimeTrab.trabTemporario.ideTomadorServ.nrInsc = If(IsDBNull(oRs.Fields("nrInscrAlocTemp").Value), "", oRs.Fields("nrInscrAlocTemp").Value)

                ' The linked establishment is sent only when its registration number is non-empty.
                ' Otherwise it is set to Nothing.
                If Not IsDBNull(oRs.Fields("nrInscrTomaServ").Value) AndAlso oRs.Fields("nrInscrTomaServ").Value <> "" Then
                    oInfoRegimeTrab.trabTemporario.ideTomadorServ.ideEstabVinc.tpInsc = If(IsDBNull(oRs.Fields("tpInscrTomaServ").Value), 0, oRs.Fields("tpInscrTomaServ").Value)
                    oInfoRegimeTrab.trabTemporario.ideTomadorServ.ideEstabVinc.nrInsc = If(IsDBNull(oRs.Fields("nrInscrTomaServ").Value), "", oRs.Fields("nrInscrTomaServ").Value)
                Else
                    ' With no linked-establishment number the sub-block is dropped while the
                    ' service taker itself stays.
                    oInfoRegimeTrab.trabTemporario.ideTomadorServ.ideEstabVinc = Nothing
                End If


                ' At most one substituted worker is sent, and only when the CPF is non-blank after
                ' Trim.
                If Not IsDBNull(oRs.Fields("cpfTrabSubstituidoTemp").Value) AndAlso Trim(oRs.Fields("cpfTrabSubstituidoTemp").Value) <> "" Then
                    ' Redim6 with bounds 0 to 0 gives exactly one slot, so at most one substituted
                    ' worker is sent.
                    VB6ArrayMethods.Redim6(oTIdeTrabSubstituido, 0, 0)

                    oTIdeTrabSubstituido(VB6ArrayMethods.UBound6(oTIdeTrabSubstituido, 1)).cpfTrabSubst = If(IsDBNull(oRs.Fields("cpfTrabSubstituidoTemp").Value), "", oRs.Fields("cpfTrabSubstituidoTemp").Value)
                    ' The block is attached to trabTemporario only inside this If. With a blank
                    ' CPF ideTrabSubstituido is left unassigned on the fresh celetista object.
                    oInfoRegimeTrab.trabTemporario.ideTrabSubstituido = VB6Support.CloneArray6(oTIdeTrabSubstituido, False)

                End If
            Else
                ' Categories other than "106", or a null codCateg, remove the temporary-worker
                ' block.
                oInfoRegimeTrab.trabTemporario = Nothing
            End If

            If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso oRs.Fields("codCateg").Value = "103" Then
                ' The apprentice block needs category "103" and a nonzero tpInscrAprend. Either
                ' missing removes it.
                If Not IsDBNull(oRs.Fields("tpInscrAprend").Value) AndAlso oRs.Fields("tpInscrAprend").Value <> 0 Then
                    ' The apprentice block takes its inscription type and number from the Aprend
                    ' columns.
                    oInfoRegimeTrabAprend.tpInsc = If(IsDBNull(oRs.Fields("tpInscrAprend").Value), 0, oRs.Fields("tpInscrAprend").Value)
                    oInfoRegimeTrabAprend.nrInsc = If(IsDBNull(oRs.Fields("nrInscrAprend").Value), "", oRs.Fields("nrInscrAprend").Value)
                    oInfoRegimeTrab.aprend = oInfoRegimeTrabAprend
                Else
                    oInfoRegimeTrab.aprend = Nothing
                End If
            Else
                ' Any category other than "103" removes the apprentice block, even when
                ' tpInscrAprend is filled.
                oInfoRegimeTrab.aprend = Nothing
            End If
            ' The celetista object becomes the regime item only in this branch.
            oESocial.evtAdmissao.vinculo.infoRegimeTrab.Item = oInfoRegimeTrab
        ElseIf oRs.Fields("tpRegimeTrab").Value = 2 Then
            ' Statutory fields for tpRegimeTrab 2: provision codes, plus appointment, possession
            ' and exercise dates.
            oInfoRegimeTrabEst.indProvim = If(IsDBNull(oRs.Fields("indProvimEstat").Value), 0, oRs.Fields("indProvimEstat").Value)
            oInfoRegimeTrabEst.tpProv = If(IsDBNull(oRs.Fields("tpProvEstat").Value), 0, oRs.Fields("tpProvEstat").Value)
            oInfoRegimeTrabEst.dtNomeacao = If(IsDBNull(oRs.Fields("dtNomeacaoEstat").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtNomeacaoEstat").Value))
            oInfoRegimeTrabEst.dtPosse = If(IsDBNull(oRs.Fields("dtPosseEstat").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtPosseEstat").Value))
            oInfoRegimeTrabEst.dtExercicio = If(IsDBNull(oRs.Fields("dtExercicioEstat").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtExercicioEstat").Value))
            ' Example: tpPlanRP 0 or null gives Empty6, while 1 gives 1.
            oInfoRegimeTrabEst.tpPlanRP = If(IsDBNull(oRs.Fields("tpPlanRP").Value), VB6VariantMethods.Empty6, If(oRs.Fields("tpPlanRP").Value = 0, VB6VariantMethods.Empty6, oRs.Fields("tpPlanRP").Value))
            ' The judicial-decision process number is always assigned in the statutory branch,
            ' with "" when null.
            oInfoRegimeTrabEst.infoDecJud.nrProcJud = If(IsDBNull(oRs.Fields("nrProcJud").Value), "", oRs.Fields("nrProcJud").Value)

            ' When tpRegimeTrab is 2 the statutory object becomes the regime item.
            oESocial.evtAdmissao.vinculo.infoRegimeTrab.Item = oInfoRegimeTrabEst
        End If

        'informações contratuais
        oESocial.evtAdmissao.vinculo.infoContrato.codCargo = If(IsDBNull(oRs.Fields("CodCargo").Value), VB6VariantMethods.Empty6, If(oRs.Fields("CodCargo").Value = "", VB6VariantMethods.Empty6, oRs.Fields("CodCargo").Value))
        oESocial.evtAdmissao.vinculo.infoContrato.codFuncao = If(IsDBNull(oRs.Fields("CodFuncao").Value), VB6VariantMethods.Empty6, If(oRs.Fields("CodFuncao").Value = "", VB6VariantMethods.Empty6, oRs.Fields("CodFuncao").Value))
        ' Unlike the text tests elsewhere, codCateg is assigned here as a value, with 0 when null.
        oESocial.evtAdmissao.vinculo.infoContrato.codCateg = If(IsDBNull(oRs.Fields("CodCateg").Value), 0, oRs.Fields("CodCateg").Value)
        oESocial.evtAdmissao.vinculo.infoContrato.codCarreira = If(IsDBNull(oRs.Fields("codCarreira").Value), VB6VariantMethods.Empty6, If(oRs.Fields("codCarreira").Value = "", VB6VariantMethods.Empty6, oRs.Fields("codCarreira").Value))
        ' The career date is converted only when non-null, and null becomes Empty6.
        oESocial.evtAdmissao.vinculo.infoContrato.dtIngrCarr = If(IsDBNull(oRs.Fields("dtIngrCarr").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtIngrCarr").Value))

        'remuneracao
        oESocial.evtAdmissao.vinculo.infoContrato.remuneracao.vrSalFx = If(IsDBNull(oRs.Fields("vlrSalFixo").Value), 0, CR77Lib.ESO_Valida_Valor(oRs.Fields("vlrSalFixo").Value, 2))
        oESocial.evtAdmissao.vinculo.infoContrato.remuneracao.undSalFixo = If(IsDBNull(oRs.Fields("unidSalFixo").Value), 0, oRs.Fields("unidSalFixo").Value)
        ' The variable-salary description is optional, so null or "" becomes Empty6.
        oESocial.evtAdmissao.vinculo.infoContrato.remuneracao.dscSalVar = If(IsDBNull(oRs.Fields("descSalVariavel").Value), VB6VariantMethods.Empty6, If(oRs.Fields("descSalVariavel").Value = "", VB6VariantMethods.Empty6, oRs.Fields("descSalVariavel").Value))

        ' A null contract type becomes 0, which also means no end date below.
        oESocial.evtAdmissao.vinculo.infoContrato.duracao.tpContr = If(IsDBNull(oRs.Fields("TpContrato").Value), 0, oRs.Fields("TpContrato").Value)

        ' The end date is sent only for TpContrato 2. For other types dtTerm is not assigned and
        ' dtTermSpecified is False.
        If Not IsDBNull(oRs.Fields("TpContrato").Value) AndAlso oRs.Fields("TpContrato").Value = 2 Then
            ' Example: TpContrato 2 sets dtTermSpecified True and converts dtTermino, while
            ' TpContrato 1 leaves dtTerm unassigned.
            oESocial.evtAdmissao.vinculo.infoContrato.duracao.dtTermSpecified = True
            oESocial.evtAdmissao.vinculo.infoContrato.duracao.dtTerm = If(IsDBNull(oRs.Fields("dtTermino").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtTermino").Value))
        Else
            oESocial.evtAdmissao.vinculo.infoContrato.duracao.dtTermSpecified = False
        End If
        ' The assurance clause and the determining object are optional, so null or "" becomes
        ' Empty6.
        oESocial.evtAdmissao.vinculo.infoContrato.duracao.clauAssec = If(IsDBNull(oRs.Fields("clauAsseg").Value), VB6VariantMethods.Empty6, If(oRs.Fields("clauAsseg").Value = "", VB6VariantMethods.Empty6, oRs.Fields("clauAsseg").Value))
        oESocial.evtAdmissao.vinculo.infoContrato.duracao.objDet = If(IsDBNull(oRs.Fields("objDet").Value), VB6VariantMethods.Empty6, If(oRs.Fields("objDet").Value = "", VB6VariantMethods.Empty6, oRs.Fields("objDet").Value))

        'localTrabalho
        If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso oRs.Fields("codCateg").Value <> "104" AndAlso oRs.Fields("codCateg").Value <> "106" Then

            ' The general workplace applies only when codCateg is non-null and neither "104" nor
            ' "106". A null codCateg falls into the domestic branch below.
            oESocial.evtAdmissao.vinculo.infoContrato.localTrabalho.localTrabDom = Nothing

            ' The workplace inscription comes from the LocTrab columns, with 0 and "" when null.
            oTLocalTrab.tpInsc = If(IsDBNull(oRs.Fields("tpInscricaoLocTrab").Value), 0, oRs.Fields("tpInscricaoLocTrab").Value)
            oTLocalTrab.nrInsc = If(IsDBNull(oRs.Fields("nrInscricaoLocTrab").Value), "", oRs.Fields("nrInscricaoLocTrab").Value)
            ' The complement is always Empty6 for the general workplace.
            oTLocalTrab.descComp = VB6VariantMethods.Empty6

            ' The shared oTLocalTrab is attached as localTrabGeral for this row.
            oESocial.evtAdmissao.vinculo.infoContrato.localTrabalho.localTrabGeral = oTLocalTrab
        Else
            ' Categories "104" and "106", or a null codCateg, send the domestic workplace address
            ' and drop the general one.
            oESocial.evtAdmissao.vinculo.infoContrato.localTrabalho.localTrabGeral = Nothing
            ' A new TEnderecoBrasil, so filling the workplace address does not overwrite the
            ' residential address already attached to this worker.
            oTEnderecoBrasil = New HGeraXML.ns_evtAdmissao.TEnderecoBrasil
            oTEnderecoBrasil.tpLograd = If(IsDBNull(oRs.Fields("tpLogradLocTrabDom").Value), "", oRs.Fields("tpLogradLocTrabDom").Value)
            oTEnderecoBrasil.dscLograd = If(IsDBNull(oRs.Fields("dscLogradLocTrabDom").Value), "", oRs.Fields("dscLogradLocTrabDom").Value)
            ' The same "S/N" default as the residential address applies to the domestic workplace
            ' number.
            oTEnderecoBrasil.nrLograd = If(IsDBNull(oRs.Fields("nrLogradLocTrabDom").Value), "S/N", If(oRs.Fields("nrLogradLocTrabDom").Value = "", "S/N", oRs.Fields("nrLogradLocTrabDom").Value))
            oTEnderecoBrasil.complemento = If(IsDBNull(oRs.Fields("complementoLocTrabDom").Value), VB6VariantMethods.Empty6, If(oRs.Fields("complementoLocTrabDom").Value = "", VB6VariantMethods.Empty6, oRs.Fields("complementoLocTrabDom").Value))
            oTEnderecoBrasil.bairro = If(IsDBNull(oRs.Fields("bairroLocTrabDom").Value), VB6VariantMethods.Empty6, If(oRs.Fields("bairroLocTrabDom").Value = "", VB6VariantMethods.Empty6, oRs.Fields("bairroLocTrabDom").Value))
            oTEnderecoBrasil.cep = If(IsDBNull(oRs.Fields("cepLocTrabDom").Value), "", oRs.Fields("cepLocTrabDom").Value)
            oTEnderecoBrasil.codMunic = If(IsDBNull(oRs.Fields("codMunicLocTrabDom").Value), 0, oRs.Fields("codMunicLocTrabDom").Value)
            oTEnderecoBrasil.uf = If(IsDBNull(oRs.Fields("ufLocTrabDom").Value), "", CR77Lib.CR_f77GetUFeSocial("" & oRs.Fields("ufLocTrabDom").Value))
            ' The new address object is attached as localTrabDom. A later residential Brazilian
            ' address refills this instance on the next row.
            oESocial.evtAdmissao.vinculo.infoContrato.localTrabalho.localTrabDom = oTEnderecoBrasil
        End If

        'transfDom
        If Not IsDBNull(oRs.Fields("cpfSubstituidoDom").Value) AndAlso oRs.Fields("cpfSubstituidoDom").Value <> "" Then
            ' The domestic transfer group is present only when cpfSubstituidoDom is non-empty.
            oESocial.evtAdmissao.vinculo.transfDom.cpfSubstituido = If(IsDBNull(oRs.Fields("cpfSubstituidoDom").Value), "", oRs.Fields("cpfSubstituidoDom").Value)
            ' A null previous registration becomes Empty6, while an empty string is kept as "".
            oESocial.evtAdmissao.vinculo.transfDom.matricAnt = If(IsDBNull(oRs.Fields("matricAntDom").Value), VB6VariantMethods.Empty6, oRs.Fields("matricAntDom").Value)
            oESocial.evtAdmissao.vinculo.transfDom.dtTransf = If(IsDBNull(oRs.Fields("dtTransfDom").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtTransfDom").Value))
        Else
            oESocial.evtAdmissao.vinculo.transfDom = Nothing
        End If

        'mudancaCPF
        If Not IsDBNull(oRs.Fields("cpfAntMD").Value) AndAlso oRs.Fields("cpfAntMD").Value <> "" Then
            ' The CPF-change group is present only when cpfAntMD is non-empty, and its other text
            ' fields map null to "".
            oESocial.evtAdmissao.vinculo.mudancaCPF.cpfAnt = If(IsDBNull(oRs.Fields("cpfAntMD").Value), "", oRs.Fields("cpfAntMD").Value)
            oESocial.evtAdmissao.vinculo.mudancaCPF.matricAnt = If(IsDBNull(oRs.Fields("matricAntMD").Value), "", oRs.Fields("matricAntMD").Value)
            oESocial.evtAdmissao.vinculo.mudancaCPF.dtAltCPF = If(IsDBNull(oRs.Fields("dtAltCPFMD").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtAltCPFMD").Value))
            oESocial.evtAdmissao.vinculo.mudancaCPF.observacao = If(IsDBNull(oRs.Fields("observacaoMD").Value), "", oRs.Fields("observacaoMD").Value)
        Else
            oESocial.evtAdmissao.vinculo.mudancaCPF = Nothing
        End If

        'horContratual
        If Not IsDBNull(oRs.Fields("tpRegimeJor").Value) AndAlso oRs.Fields("tpRegimeJor").Value = 1 Then
            If Not IsDBNull(oRs.Fields("codCateg").Value) AndAlso oRs.Fields("codCateg").Value <> "111" Then
                ' Weekly hours are flagged only for categories other than "111". A null codCateg
                ' takes the Else and sends no hours.
                oESocial.evtAdmissao.vinculo.infoContrato.horContratual.qtdHrsSemSpecified = True
                oESocial.evtAdmissao.vinculo.infoContrato.horContratual.qtdHrsSem = If(IsDBNull(oRs.Fields("qtdHorasTF").Value), 0, CR77Lib.ESO_Valida_Valor(oRs.Fields("qtdHorasTF").Value, 2))
            Else
                oESocial.evtAdmissao.vinculo.infoContrato.horContratual.qtdHrsSemSpecified = False
                oESocial.evtAdmissao.vinculo.infoContrato.horContratual.qtdHrsSem = VB6VariantMethods.Empty6
            End If
            ' The journey type, its description and the part-time code are filled for every
            ' tpRegimeJor 1 row.
            oESocial.evtAdmissao.vinculo.infoContrato.horContratual.tpJornada = If(IsDBNull(oRs.Fields("tpJornadaTF").Value), 0, oRs.Fields("tpJornadaTF").Value)
            oESocial.evtAdmissao.vinculo.infoContrato.horContratual.dscTpJorn = If(IsDBNull(oRs.Fields("dscTpJornadaTF").Value), VB6VariantMethods.Empty6, If(oRs.Fields("dscTpJornadaTF").Value = "", VB6VariantMethods.Empty6, oRs.Fields("dscTpJornadaTF").Value))
            oESocial.evtAdmissao.vinculo.infoContrato.horContratual.tmpParc = If(IsDBNull(oRs.Fields("tmpParc").Value), 0, oRs.Fields("tmpParc").Value)

            ' One slot is pre-allocated. A dia of 0 in slot 0 marks it as still free, so the first
            ' filled day lands in index 0 and each later one appends. If no day column is filled,
            ' that single default entry is still assigned.
            VB6ArrayMethods.Redim6(iHorario, 0, 0)

            If Not IsDBNull(oRs.Fields("codJornadaSegTFix").Value) AndAlso oRs.Fields("codJornadaSegTFix").Value <> "" Then
                ' Example: Seg and Qua filled. Seg finds dia 0 and writes slot 0 with dia 1, and
                ' Qua finds dia 1 > 0, grows to two slots and writes dia 3.
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                ' The days take codes 1 to 7 in column order Seg through Dom.
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 1
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaSegTFix").Value), "", oRs.Fields("codJornadaSegTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaTerTFix").Value) AndAlso oRs.Fields("codJornadaTerTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 2
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaTerTFix").Value), "", oRs.Fields("codJornadaTerTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaQuaTFix").Value) AndAlso oRs.Fields("codJornadaQuaTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 3
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaQuaTFix").Value), "", oRs.Fields("codJornadaQuaTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaQuiTFix").Value) AndAlso oRs.Fields("codJornadaQuiTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 4
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaQuiTFix").Value), "", oRs.Fields("codJornadaQuiTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaSexTFix").Value) AndAlso oRs.Fields("codJornadaSexTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 5
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaSexTFix").Value), "", oRs.Fields("codJornadaSexTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaSabTFix").Value) AndAlso oRs.Fields("codJornadaSabTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 6
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaSabTFix").Value), "", oRs.Fields("codJornadaSabTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaDomTFix").Value) AndAlso oRs.Fields("codJornadaDomTFix").Value <> "" Then
                If iHorario(0).dia > 0 Then
                    VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                End If
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 7
                iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = If(IsDBNull(oRs.Fields("codJornadaDomTFix").Value), "", oRs.Fields("codJornadaDomTFix").Value)
            End If
            If Not IsDBNull(oRs.Fields("codJornadaDiaVarTFix").Value) AndAlso oRs.Fields("codJornadaDiaVarTFix").Value <> "" Then
                ' Each ";"-separated code of the variable-day column becomes its own entry with
                ' dia 8: "A;B" gives two entries. A trailing ";" yields an empty code as an extra
                ' entry.
                vHrDia = VB6Methods.Split6(Trim(oRs.Fields("codJornadaDiaVarTFix").Value), ";", -1, CompareMethod.Binary)
                ' Split6 with limit -1 keeps every piece. Each piece passes the same free-slot
                ' test as the fixed days, so the variable entries follow them.
                For iDia = 0 To VB6ArrayMethods.UBound6(vHrDia, 1)
                    If iHorario(0).dia > 0 Then
                        VB6ArrayMethods.RedimPreserve6(iHorario, 0, VB6ArrayMethods.UBound6(iHorario, 1) + 1)
                    End If
                    iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).dia = 8
                    iHorario(VB6ArrayMethods.UBound6(iHorario, 1)).codHorContrat = vHrDia(iDia)
                Next
            End If

            ' The whole schedule array is attached, including the single default slot when no day
            ' column was filled.
            oESocial.evtAdmissao.vinculo.infoContrato.horContratual.horario = iHorario

        Else
            ' Any tpRegimeJor other than 1, null included, removes the contractual-hours group.
            oESocial.evtAdmissao.vinculo.infoContrato.horContratual = Nothing
        End If

        'FiliacaoSindical
        VB6ArrayMethods.Redim6(oEvtAdmissaoVinculoInfoContratoFiliacaoSindical, 0, 0)

        ' Exactly one union entry is always sent, holding "" when cnpjSindTrabalhador is null.
        oEvtAdmissaoVinculoInfoContratoFiliacaoSindical(VB6ArrayMethods.UBound6(oEvtAdmissaoVinculoInfoContratoFiliacaoSindical, 1)).cnpjSindTrab = If(IsDBNull(oRs.Fields("cnpjSindTrabalhador").Value), "", oRs.Fields("cnpjSindTrabalhador").Value)
        oESocial.evtAdmissao.vinculo.infoContrato.filiacaoSindical = oEvtAdmissaoVinculoInfoContratoFiliacaoSindical

        'alvaraJudicial
        If Not IsDBNull(oRs.Fields("nrProcJudAlvJud").Value) AndAlso oRs.Fields("nrProcJudAlvJud").Value <> "" Then
            ' The court-permit group is kept only when nrProcJudAlvJud is non-empty.
            oESocial.evtAdmissao.vinculo.infoContrato.alvaraJudicial.nrProcJud = If(IsDBNull(oRs.Fields("nrProcJudAlvJud").Value), "", oRs.Fields("nrProcJudAlvJud").Value)
        Else
            oESocial.evtAdmissao.vinculo.infoContrato.alvaraJudicial = Nothing
        End If

        ' Observations are collected only when obsContrTrab0 is non-empty, so text in columns 1 to
        ' 20 alone is ignored. Empty columns are skipped, not kept as gaps: 0 = "a", 1 = "", 2 =
        ' "b" gives two entries.
        If Not IsDBNull(oRs.Fields("obsContrTrab0").Value) AndAlso oRs.Fields("obsContrTrab0").Value <> "" Then
            ' The array is rebuilt per row, so no observation from an earlier worker remains.
            VB6ArrayMethods.Redim6(oObservacoes, 0, 0)
            oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab0").Value
            If Not IsDBNull(oRs.Fields("obsContrTrab1").Value) AndAlso oRs.Fields("obsContrTrab1").Value <> "" Then
                ' Each later non-empty column appends one slot, preserving the order of columns 1
                ' to 20.
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab1").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab2").Value) AndAlso oRs.Fields("obsContrTrab2").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab2").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab3").Value) AndAlso oRs.Fields("obsContrTrab3").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab3").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab4").Value) AndAlso oRs.Fields("obsContrTrab4").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab4").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab5").Value) AndAlso oRs.Fields("obsContrTrab5").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab5").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab6").Value) AndAlso oRs.Fields("obsContrTrab6").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab6").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab7").Value) AndAlso oRs.Fields("obsContrTrab7").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab7").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab8").Value) AndAlso oRs.Fields("obsContrTrab8").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab8").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab9").Value) AndAlso oRs.Fields("obsContrTrab9").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab9").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab10").Value) AndAlso oRs.Fields("obsContrTrab10").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab10").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab11").Value) AndAlso oRs.Fields("obsContrTrab11").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab11").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab12").Value) AndAlso oRs.Fields("obsContrTrab12").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab12").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab13").Value) AndAlso oRs.Fields("obsContrTrab13").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab13").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab14").Value) AndAlso oRs.Fields("obsContrTrab14").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab14").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab15").Value) AndAlso oRs.Fields("obsContrTrab15").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab15").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab16").Value) AndAlso oRs.Fields("obsContrTrab16").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab16").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab17").Value) AndAlso oRs.Fields("obsContrTrab17").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab17").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab18").Value) AndAlso oRs.Fields("obsContrTrab18").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab18").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab19").Value) AndAlso oRs.Fields("obsContrTrab19").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab19").Value
            End If
            If Not IsDBNull(oRs.Fields("obsContrTrab20").Value) AndAlso oRs.Fields("obsContrTrab20").Value <> "" Then
                VB6ArrayMethods.RedimPreserve6(oObservacoes, 0, VB6ArrayMethods.UBound6(oObservacoes, 1) + 1)
                oObservacoes(VB6ArrayMethods.UBound6(oObservacoes, 1)).observacao = oRs.Fields("obsContrTrab20").Value
            End If


            ' Assigned only when column 0 is non-blank after Trim. A column 0 of only spaces
            ' builds the array but does not attach it.
            If Trim(oRs.Fields("obsContrTrab0").Value) <> "" Then
                oESocial.evtAdmissao.vinculo.infoContrato.observacoes = oObservacoes
            End If

        End If

        'sucessaoVinc
        If Not IsDBNull(oRs.Fields("cnpjEmpregadorAnterior").Value) AndAlso oRs.Fields("cnpjEmpregadorAnterior").Value <> "" Then
            ' The succession group is kept only when the previous employer's CNPJ is non-empty. A
            ' null previous-inscription type becomes 0.
            oESocial.evtAdmissao.vinculo.sucessaoVinc.tpInscAnt = If(IsDBNull(oRs.Fields("tpInscAnt").Value), 0, oRs.Fields("tpInscAnt").Value)
            oESocial.evtAdmissao.vinculo.sucessaoVinc.cnpjEmpregAnt = If(IsDBNull(oRs.Fields("cnpjEmpregadorAnterior").Value), "", oRs.Fields("cnpjEmpregadorAnterior").Value)
            ' The previous registration and the observation are optional, so null or "" becomes
            ' Empty6.
            oESocial.evtAdmissao.vinculo.sucessaoVinc.matricAnt = If(IsDBNull(oRs.Fields("matriculaEmpregadorAnterior").Value), VB6VariantMethods.Empty6, If(oRs.Fields("matriculaEmpregadorAnterior").Value = "", VB6VariantMethods.Empty6, oRs.Fields("matriculaEmpregadorAnterior").Value))
            oESocial.evtAdmissao.vinculo.sucessaoVinc.dtTransf = If(IsDBNull(oRs.Fields("dtInicioVinculoEmprAnterior").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtInicioVinculoEmprAnterior").Value))
            oESocial.evtAdmissao.vinculo.sucessaoVinc.observacao = If(IsDBNull(oRs.Fields("observacaoEmprAnterior").Value), VB6VariantMethods.Empty6, If(oRs.Fields("observacaoEmprAnterior").Value = "", VB6VariantMethods.Empty6, oRs.Fields("observacaoEmprAnterior").Value))
        Else
            oESocial.evtAdmissao.vinculo.sucessaoVinc = Nothing
        End If

        'Afastamento
        If Not IsDBNull(oRs.Fields("dtIniAfast").Value) AndAlso IsDate(oRs.Fields("dtIniAfast").Value) Then
            ' Leave data is sent only when dtIniAfast is a valid date and cadIni is "S". Either
            ' test failing removes the group.
            If Not IsDBNull(oRs.Fields("cadIni").Value) AndAlso oRs.Fields("cadIni").Value = "S" Then
                oESocial.evtAdmissao.vinculo.afastamento.dtIniAfast = If(IsDBNull(oRs.Fields("dtIniAfast").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtIniAfast").Value))
                oESocial.evtAdmissao.vinculo.afastamento.codMotAfast = If(IsDBNull(oRs.Fields("CodMotAfast").Value), "", oRs.Fields("CodMotAfast").Value)
            Else
                oESocial.evtAdmissao.vinculo.afastamento = Nothing
            End If
        Else
            oESocial.evtAdmissao.vinculo.afastamento = Nothing
        End If

        'desligamento
        If Not IsDBNull(oRs.Fields("dtDeslig").Value) AndAlso IsDate(oRs.Fields("dtDeslig").Value) Then
            If Not IsDBNull(oRs.Fields("cadIni").Value) AndAlso oRs.Fields("cadIni").Value = "S" Then
                ' Termination follows the same rule: a valid dtDeslig and cadIni "S".
                oESocial.evtAdmissao.vinculo.desligamento.dtDeslig = If(IsDBNull(oRs.Fields("dtDeslig").Value), VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(oRs.Fields("dtDeslig").Value))
            Else
                oESocial.evtAdmissao.vinculo.desligamento = Nothing
            End If
        Else
            oESocial.evtAdmissao.vinculo.desligamento = Nothing
        End If


        ' Without the output folder of company parameter 4, the method stops here. At that point
        ' the current row is not marked exported, and no later row is processed.
        If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
            ' The output folder comes from CR77LibWS_eSocial.gCaminhoGeraXMLeSocial. It is checked
            ' per row, so an empty value stops the method at the first worker.
            VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
            ' Before returning, the progress window is closed and both recordsets are released.
            oProgresso.CR_Termina()
            oRs.Close()
            oRs = Nothing
            If Not oRsDep Is Nothing Then
                oRsDep.Close()
            End If
            oRsDep = Nothing
            Exit Sub
        Else
            ' The folder is created only if Dir6 finds no directory with that path.
            If VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                ' MkDir creates only the last level of the path.
                MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
            End If
        End If

        oClsGerarXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
        ' GerarArquivo writes the event of type tpArqevtAdmissao for this row's object. Any
        ' nonzero result skips signing and the UPDATE.
        iRet = oClsGerarXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.tpArqevtAdmissao, oESocial)

        If iRet = 0 Then
            ' The file name is built as folder & "S2200_" & idEvento & ".xml". The folder value
            ' must therefore end with a path separator and match the name GerarArquivo writes.
            ' Signing runs only after the file was generated without error.
            iRetAssinaXML = oAssina.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S2200_" & If(IsDBNull(oRs.Fields("idEvento").Value), "", oRs.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)

            ' The row is marked exported only after its XML was built and signed. When parameter
            ' 630 is "1", the next run does not select it again.
            If iRetAssinaXML = 0 Then
                ' The UPDATE repeats the lstLista date and time slices, plus the company and
                ' S-2200 filters. idEvento narrows it to this worker.
                sSQL = ""
                sSQL = sSQL & " UPDATE ESO_CAD_TRABALHADOR SET "
                sSQL = sSQL & " Exportado = $[S] "
                sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                sSQL = sSQL & " AND HoraGeracao = $[" & VB.Mid(lstLista.Text, 14, 8) & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                sSQL = sSQL & " AND Evento = $[S-2200]"
                sSQL = sSQL & " AND idEvento = $[" & oRs.Fields("idEvento").Value & "]"

                If oSQL.CR_Traduz(sSQL, False) Then
                    ' Run without a result set. Rows with the same generation keys and idEvento
                    ' are all marked together.
                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                Else
                    ' A translation failure here shows error 1019 and returns. The file for this
                    ' row is already written and signed, but the row is not marked.
                    iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
            End If
        End If


        ' The progress window's titles are set on every row before the bar moves.
        oProgresso.CR_iTituloProcesso = "Processando... "
        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
        ' iBonus counts processed rows, so the bar grows by vPercentual per worker.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iBonus * vPercentual)

        ' iRet is tested first. iRetAssinaXML is reassigned whenever iRet is 0, so a signing code
        ' left from an earlier row is never reported.
        If iRet <> 0 Then
            ' A generation failure turns the whole run into the warning case, while the loop
            ' continues with the next worker.
            bExportouAlgum = False
            ' Adds " idEvento - HGERA code" or " idEvento - HASSINA code" to the failure list
            ' shown in the final message.
            vLogEvento = vLogEvento & " " & oRs.Fields("idEvento").Value & " - HGERA " & iRet
        ElseIf iRetAssinaXML <> 0 Then
            bExportouAlgum = False
            vLogEvento = vLogEvento & " " & oRs.Fields("idEvento").Value & " - HASSINA " & iRetAssinaXML
        End If

' Reached on the normal path and through Resume NextEvento from ErrorHandler. Either way the
' recordset advances one row.
NextEvento:
        oRs.MoveNext()
' The single EOF test that both starts and continues the loop.
MySubSequenciaBuscaFormacoes:
        If Not oRs.EOF Then GoTo ContinuaDeOndeParou

' Reached directly when the SELECT returns no rows, or by falling through after the last row.
MySubSequenciaFimSetor:

        ' Reset before leaving the loop, so an error past this point does not try to read
        ' CodPessoa from a recordset at EOF.
        bDesconsideraErro = False
        ' The bar is forced to 100 whatever the per-row shares summed to.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        VB6Methods.DoEvents6()

        ' CR_f77CtrGerEventoSet("S-2200") runs only when no row failed in generation or signing.
        ' One failure shows the warning with vLogEvento, even if other files were written.
        If bExportouAlgum Then
            ' The success message names the output folder. CR_f77CtrGerEventoSet is then called
            ' for S-2200.
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            oModObj.CR_f77CtrGerEventoSet("S-2200")
        Else
            ' The failure list is appended directly after the message text. Each entry starts with
            ' a space.
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vLogEvento, MsgBoxStyle.Exclamation, Nothing)
        End If

        ' Normal exit: both recordsets are closed if they were opened, then released.
        If Not oRs Is Nothing Then
            oRs.Close()
        End If
        oRs = Nothing

        If Not oRsDep Is Nothing Then
            oRsDep.Close()
        End If
        oRsDep = Nothing

        Exit Sub

ErrorHandler:

        ' The worker's CodPessoa is added to the message only once a row is being processed.
        If bDesconsideraErro = False Then
            ' Before the first row the message carries only the error number, description and Erl
            ' value.
            iRet = oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & VB.Erl(), 0)
        Else
            ' During a row the worker's CodPessoa is added so the user can find the failing
            ' record.
            iRet = oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & VB.Erl() & " Matr.Humanus: " & oRs.Fields("CodPessoa").Value, 0)
        End If

        vHora = " Você confirma o prosseguimento do processo de exportação para os demais vínculos?"

        ' DefaultButton2 makes "No" the default, so pressing Enter stops the export. "Yes" resumes
        ' at NextEvento and skips the failing row.
        If VB6Methods.MsgBox6(vHora, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exportação XML") <> MsgBoxResult.Yes Then
            ' Choosing No stops the run: the progress window is closed and both recordsets are
            ' released before returning.
            oProgresso.CR_Termina()
            VB6Methods.DoEvents6()
            If Not oRs Is Nothing Then
                oRs.Close()
            End If
            oRs = Nothing
            If Not oRsDep Is Nothing Then
                oRsDep.Close()
            End If
            oRsDep = Nothing
            Exit Sub
        End If
        ' A skipped row forces the warning at the end. Its idEvento is not added to vLogEvento, so
        ' the warning may list no entry for it.
        bExportouAlgum = False
        ' Clears the error and continues at NextEvento. The failing row is not marked exported,
        ' and the loop moves on to the next worker.
        Resume NextEvento
        Resume
    End Sub
End Class
