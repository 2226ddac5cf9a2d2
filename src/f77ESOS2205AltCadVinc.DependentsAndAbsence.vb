' Builds eSocial dependent records for one worker and looks up the leave that worker has open at a
' given date. Dependentes walks the person's dependents in oDep and fills the shared oEsoS2100Dep
' record for each dependent that has an eSocial type. It compares that record with the stored
' previous values to mark an inclusion or a change, and saves it when a save suffix is supplied.
' At the end it may delete the dependents stored under the person's key, and it reports through
' its ByRef flags whether anything changed. pSePessTemAfast queries leave history, falls back to
' the person-situation table, and returns a start date and an eSocial leave code through its ByRef
' arguments.
Imports ADODB
Imports VBLibrary

Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

#Region "Declarações"

#End Region

#Region "4-DEPENDENTES"
    ''' <summary>
    ''' dset supplies the person code and external registration of the current row, and dtRefComp is
    ''' the date all age limits are measured from. vConcatSalva is the suffix appended to the person
    ''' code to form the record key; when it is empty nothing is saved. bAlteracaoDep and
    ''' bNaoApagaDep are outputs, recomputed on every call.
    ''' </summary>
    Private Sub Dependentes(ByVal dset As Adodb.Recordset, ByRef bAlteracaoDep As Boolean, ByRef bNaoApagaDep As Boolean, ByRef bAlteracao As Boolean, ByRef vConcatSalva As String, ByRef dtRefComp As Date)
        Dim iAno As Short
        Dim dtAno As Object

        With oDep
            .CodPessoa = dset.Fields("mteCodPessoa").Value
            .TotalSet = True
            .MontaSet()
            'VERIFICA SE HOUVE ALTERAÇÃO NA FICHA DO DEPENDENTE
            bAlteracaoDep = False
            bNaoApagaDep = False
            If bAlteracao Then
                bNaoApagaDep = True
            End If
            If vConcatSalva = "" Then
                bNaoApagaDep = False
            End If
            ' Retorno 0 means a dependent is current. LeProximo runs at the end of every pass,
            ' including skipped dependents, so the loop ends only when the list is exhausted.
            Do While .Retorno = 0
                'Verifica Trabalhador
                If .ESTpDepESocial <> "" And .ESTpDepESocial <> "00" Then
                    'Processa
                    With oEsoS2100Dep 'CLASSE DO ARQUIVO 
                        .DataGeracao = DataChave
                        .HoraGeracao = HoraChave
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        ' DADOS PESSOAIS DO TRABALHADOR
                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                        ' Workers in categories 901, 903 and 904 are sent with an empty NIS; every
                        ' other category gets the PIS number.
                        Select Case oCadPes.CR_PFUESCodCateg
                            Case "901", "903", "904" 'NÃO POSSUI NIS
                                .nisTrab = ""
                            Case Else
                                .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                        End Select
                        ' DADOS DO DEPENDENTE
                        .CodPessoa = dset.Fields("mteCodPessoa").Value
                        'Chave de identificação
                        .chvIdentificacao = dset.Fields("mteCodPessoa").Value & If(vConcatSalva = "", "__", vConcatSalva) ' "__" SEMPRE SERÁ ARQUIVO NOVO, SENÃO É ALTERAÇÃO
                        .matricula = dset.Fields("mteNroMatrExterno").Value

                        .NroDependente = oDep.NroDepend
                        .tpDep = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.ESTpDepESocial), 2)
                        .nomeDep = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
                        .dtNascto = oDep.DataNascDep
                        .cpfDep = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.CPFNumeroDigito), 11)
                        ' Only "1" maps to F; any other value, including empty, maps to M.
                        If oDep.SexoDepend = "1" Then
                            .sexoDep = "F"
                        Else
                            .sexoDep = "M"
                        End If
                        'PREVIDENCIARIO
                        If oDep.ESDepPrevid = 1 Then
                            If oDep.ESDepPrevidPermanente = 1 Then
                                .depRPPS = "S"
                            Else
                                iAno = oDep.ESDepPrevidIdadeLim
                                ' The age test subtracts the limit in years from dtRefComp and
                                ' compares zero-padded yyyy/mm/dd strings, so text order matches
                                ' date order. With a reference of 2024/05/10 and a limit of 21,
                                ' dtAno is 2003/05/10: a birth on 2003/06/01 or 2003/05/10 gives
                                ' S, and a birth on 2002/12/01 gives N.
                                dtAno = VB6VariantMethods.DateAdd6("yyyy", iAno * -1, dtRefComp)
                                If VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtAno, "yyyy/mm/dd", 0, 0) Then
                                    .depRPPS = "S"
                                Else
                                    .depRPPS = "N"
                                End If
                            End If
                        Else
                            .depRPPS = "N"
                        End If
                        'IRRF
                        If oDep.ValidoIRRF Then
                            ' A limit of zero or below means no age cap, so a dependent valid for
                            ' IRRF is S whatever its age.
                            If oDep.IdadeLimiteIRRF > 0 Then
                                iAno = oDep.IdadeLimiteIRRF
                                dtAno = VB6VariantMethods.DateAdd6("yyyy", iAno * -1, dtRefComp)
                                If VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtAno, "yyyy/mm/dd", 0, 0) Then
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
                        'sf
                        If oDep.ValidoSalFam Then
                            ' Same rule as IRRF: without a positive limit, any dependent valid for
                            ' family allowance is S.
                            If oDep.IdadeLimiteSF > 0 Then
                                iAno = oDep.IdadeLimiteSF
                                dtAno = VB6VariantMethods.DateAdd6("yyyy", iAno * -1, dtRefComp)
                                If VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtAno, "yyyy/mm/dd", 0, 0) Then
                                    .depSF = "S"
                                Else
                                    .depSF = "N"
                                End If
                            Else
                                .depSF = "S"
                            End If
                        Else
                            .depSF = "N"
                        End If

                        ' Unlike depRPPS above, a zero or negative limit here gives S without any
                        ' age test.
                        If oDep.ESDepPrevid = 1 Then
                            If oDep.ESDepPrevidIdadeLim > 0 Then
                                iAno = oDep.ESDepPrevidIdadeLim
                                dtAno = VB6VariantMethods.DateAdd6("yyyy", iAno * -1, dtRefComp)
                                If VB6Methods.Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtAno, "yyyy/mm/dd", 0, 0) Then
                                    .depFinsPrev = "S"
                                Else
                                    .depFinsPrev = "N"
                                End If
                            Else
                                .depFinsPrev = "S"
                            End If
                        Else
                            .depFinsPrev = "N"
                        End If
                        ' A permanent dependent overrides the age result and is always S for
                        ' depFinsPrev.
                        If oDep.ESDepPrevidPermanente = 1 Then
                            .depFinsPrev = "S"
                        End If


                        If oDep.ESIncapFisicaMental = 1 Or oDep.ESIncapFisicaMental = 2 Or oDep.ESIncapFisicaMental = 3 Then 'campo é 1 - Deficiente físico; 2 - deficiente mental; 3 - deficiente físico e mental
                            .incTrab = "S"
                        Else
                            .incTrab = "N"
                        End If

                        'Monta valor anterior
                        .MontaSetAnt()
                        ' MontaSetAnt loads the stored values into the H-prefixed fields and sets
                        ' Retorno. ChaveAlteracao starts empty, so a dependent with no difference
                        ' leaves it empty.
                        .ChaveAlteracao = ""
                        ' "1" marks an inclusion and "2" a change. Any single differing field sets
                        ' "2", and further differences leave it unchanged. depRPPS and incTrab are
                        ' not compared.
                        If .Retorno <> 0 Then ' SE NÃO ACHOU O VÍNCULO ANTERIOR
                            bAlteracaoDep = True 'É inclusão
                            .ChaveAlteracao = "1"
                        Else
                            'Verifica se houve alteração na ficha do dependente
                            If .tpDep <> .HtpDep Then 'CAMPO NÃO OBRIGATORIO DO SOCIAL
                                .ChaveAlteracao = "2"
                            End If
                            'Verifca se houve mudanção no nome do dependente
                            If .nomeDep <> .HnomeDep Then 'CAMPO NÃO OBRIGATORIO DO SOCIAL
                                .ChaveAlteracao = "2"
                            End If
                            'Verifica se houve mudança na data de nascimento
                            If .dtNascto <> .HdtNascto Then
                                .ChaveAlteracao = "2"
                            End If
                            'Verifica se houve alteração no cpf do dependente
                            If .cpfDep <> .HcpfDep Then                     'CAMPO NÃO OBRIGATORIO DO SOCIAL
                                .ChaveAlteracao = "2"
                            End If
                            'IRRF 
                            If .depIRRF <> .HdepIRRF Then
                                .ChaveAlteracao = "2"
                            End If
                            'SF
                            If .depSF <> .HdepSF Then
                                .ChaveAlteracao = "2"
                            End If
                            'PREVID
                            If .depFinsPrev <> .HdepFinsPrev And .HdepFinsPrev <> "" Then
                                .ChaveAlteracao = "2"
                            End If
                            'SEXO
                            If .sexoDep <> .HsexoDep Then
                                .ChaveAlteracao = "2"
                            End If


                            ' bAlteracaoDep is only ever set to True inside the loop, so one new
                            ' or changed dependent keeps it True for the rest of the list.
                            If .ChaveAlteracao = "2" Then
                                bAlteracaoDep = True
                            End If
                        End If ' SE NÃO ACHOU O VÍNCULO ANTERIOR

                        ' Records are saved only when a suffix is supplied; with an empty suffix
                        ' the loop only computes the flags.
                        If vConcatSalva <> "" Then
                            .BuscaChave()
                            Call .Salva(1) 'SALVA DIRETO 
                        End If
                    End With 'CLASSE DO ARQUIVO 
                End If
                oDep.LeProximo() 'PESSOA
            Loop
            If bAlteracaoDep Then
                bNaoApagaDep = True
            End If
            ' Deletion runs when the suffix is empty, or when the caller's bAlteracao was False
            ' and no dependent was new or changed. The key is the person code plus vConcatSalva,
            ' without the "__" substitution used above.
            If bNaoApagaDep = False Or vConcatSalva = "" Then
                With oEsoS2100Dep 'CLASSE DO ARQUIVO 
                    .DataGeracao = DataChave
                    .HoraGeracao = HoraChave
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    'Chave de identificação
                    .chvIdentificacao = dset.Fields("mteCodPessoa").Value & vConcatSalva
                    .ExcluiDependentes()
                End With
            End If
        End With

    End Sub
#End Region
    ''' <summary>
    ''' pCodAfastRetorno is both an optional input filter on leave type and an output. pDataI is the
    ''' date at which the leave must be open.
    ''' </summary>
    Private Sub pSePessTemAfast(ByVal pCodPessoa As Integer, ByVal pDataI As String, ByRef pDataAfastRetorno As String, ByRef pCodAfastRetorno As String)

        Dim vBusca As String
        Dim RegistroSitPessoa As Adodb.Recordset = Nothing
        Dim vCodAfast As String = ""

        On Error GoTo Trata_Erro

        ' The filter is kept first, then both outputs are cleared, so callers get empty strings
        ' when nothing matches.
        vCodAfast = pCodAfastRetorno
        pCodAfastRetorno = ""
        pDataAfastRetorno = ""

        vBusca = " SELECT tafESCodESocial, hafDataInicioAfast "
        vBusca = vBusca & " From HIST_AFASTAMENTO, TIPO_AFASTAMENTO "
        vBusca = vBusca & " WHERE HIST_AFASTAMENTO.hafTipoAfastamento = TIPO_AFASTAMENTO.tafTipoAfastamento "
        vBusca = vBusca & " AND TIPO_AFASTAMENTO.tafESIntegraeSocial = 1"
        vBusca = vBusca & " AND hafCodPessoa = " & pCodPessoa
        ' The start on or before pDataI, together with the later return condition below, keeps
        ' only leaves still open on that date. The person code is an Integer and is concatenated
        ' directly; the type code has its quotes doubled.
        vBusca = vBusca & " AND hafDataInicioAfast <=" & CR77Lib.oLib.CR_FormatData(pDataI, HSIS.BDClasse)
        If vCodAfast <> "" Then
            vBusca = vBusca & " AND TIPO_AFASTAMENTO.tafTipoAfastamento = '" & Replace(vCodAfast, "'", "''") & "'"
        End If
        vBusca = vBusca & " AND " & "(hafDataRetorno >" & CR77Lib.oLib.CR_FormatData(pDataI, HSIS.BDClasse)
        vBusca = vBusca & " OR hafDataRetorno is Null)"
        ' Newest start first, so the single row read below is the most recent open leave.
        vBusca = vBusca & " ORDER BY hafDataInicioAfast DESC"

        RegistroSitPessoa = HSIS.BDConexao.Execute(vBusca)

        If Not RegistroSitPessoa.EOF Then
            ' The date is returned only if the field holds a date, and the code is returned empty
            ' if it is NULL.
            pDataAfastRetorno = IIf(IsDate(RegistroSitPessoa("hafDataInicioAfast").Value), RegistroSitPessoa("hafDataInicioAfast").Value, "")
            pCodAfastRetorno = IIf(IsDBNull(RegistroSitPessoa("tafESCodESocial").Value), "", RegistroSitPessoa("tafESCodESocial").Value)
        Else
            ' The situation fallback applies only when no leave type was requested. A situation
            ' '2' or '02' open at pDataI returns its start date with code "15".
            If vCodAfast = "" Then

                vBusca = "SELECT * FROM SITUACAO_PESSOA"
                vBusca = vBusca & " WHERE"
                vBusca = vBusca & " sitCodPessoa = " & pCodPessoa
                vBusca = vBusca & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
                vBusca = vBusca & " AND sitDataInicio <=" & CR77Lib.oLib.CR_FormatData(pDataI, HSIS.BDClasse)
                vBusca = vBusca & " AND " & "(sitDataFim >" & CR77Lib.oLib.CR_FormatData(pDataI, HSIS.BDClasse)
                vBusca = vBusca & " OR sitDataFim is Null)"

                ' The first recordset is closed before the variable is reused for the second
                ' query.
                RegistroSitPessoa.Close()
                RegistroSitPessoa = HSIS.BDConexao.Execute(vBusca)
                If Not RegistroSitPessoa.EOF Then
                    pDataAfastRetorno = RegistroSitPessoa("sitDatainicio").Value
                    pCodAfastRetorno = "15"
                End If

            End If
        End If

' Both the success path and the error path end here. The Nothing check covers an Execute that
' failed before assigning the recordset.
Trata_Saida:
        If Not RegistroSitPessoa Is Nothing Then
            RegistroSitPessoa.Close()
        End If
        RegistroSitPessoa = Nothing
        vBusca = ""
        Exit Sub

Trata_Erro:
        ' The error is reported under the label "Verifica Afastamento", and the outputs keep
        ' whatever was set before the failure.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Afastamento")
        GoTo Trata_Saida
    End Sub
End Class
