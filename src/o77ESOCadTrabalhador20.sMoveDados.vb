' Copies the current worker record from the recordset held in mDset into the class's member
' fields, so the rest of the class can work with plain values instead of database fields. The
' routine checks that a recordset exists and has rows, moves to the first row, then reads each
' column by name in a fixed order. A null column becomes an empty string or zero, depending on the
' field, and two money columns are passed through oLib.CR_fFormataValor. The result is reported
' through mRetorno: 1 when there is no data, False on success, and 2 after a runtime error, which
' is also shown through oErr. mDset must be filled before this runs.
Partial Class o77ESOCadTrabalhador20

    'Função: MoveDados
    '        Obtém os campos do Nó eSocial (Schema) da tabela consultada e alimenta os atributos da Classe
    '        Tabela:  e77_ESOCadTrabalhador20
    Private Sub sMoveDados()

        ' From here on, any runtime error jumps to trata_erro. That includes a column name that is
        ' not in the recordset and a value that cannot convert to its field's type. Fields
        ' assigned before the failing line keep their new values, and fields after it keep
        ' whatever they held before, so a failed call can leave the object partly updated.
        On Error GoTo trata_erro

        ' Guard for a recordset that was never assigned. Without it, reading BOF on Nothing would
        ' raise an error, and the call would end in trata_erro with code 2 and an error display
        ' instead of the quiet no-data code.
        If mDset Is Nothing Then
            ' 1 means there is nothing to read. No member field is touched on this path, so the
            ' fields still hold the values from any earlier successful call.
            mRetorno = 1
            Exit Sub
        End If

        ' BOF and EOF are both true only when the recordset has no rows, and MoveFirst is skipped
        ' in that case because moving on an empty recordset raises an error. Otherwise the cursor
        ' is rewound, so only the first row is copied, whatever row the caller left it on. Any
        ' later rows are ignored.
        If Not (mDset.BOF And mDset.EOF) Then mDset.MoveFirst()

        ' Worked case: an empty recordset has BOF = True and EOF = True, so MoveFirst was skipped
        ' and EOF is still True here, giving code 1. A one-row recordset has just been moved onto
        ' that row, so EOF is False and copying goes on.
        If mDset.EOF Then
            ' This is the same code as the Nothing guard, so mRetorno alone does not tell the
            ' caller whether the recordset was missing or empty.
            mRetorno = 1
            Exit Sub
        End If

        ' Every block below follows the same pattern: test the named column for DBNull and store a
        ' neutral default, otherwise assign the value. The test is needed because converting
        ' DBNull.Value to a String or a number raises an invalid-cast error, which would send the
        ' whole call to trata_erro.
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' The value is converted implicitly to the field's type on assignment. The surrounding
            ' parentheses only group the expression and do not change the result.
            mDataGeracao = (mDset.Fields("DataGeracao").Value)
        End If

        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = (mDset.Fields("HoraGeracao").Value)
        End If

        ' Each column name appears twice in its block, once in the null test and once in the read.
        ' When renaming a column, change both, or the block will test one column and read another.
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = (mDset.Fields("CodEmpresa").Value)
        End If

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            ' Numeric fields get 0 on null. Code that later reads mNroFilial therefore cannot tell
            ' a null column from a stored zero.
            mNroFilial = 0
        Else
            mNroFilial = (mDset.Fields("NroFilial").Value)
        End If

        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = (mDset.Fields("cpfTrab").Value)
        End If

        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = (mDset.Fields("nisTrab").Value)
        End If

        ' CodPessoa follows the numeric rule: a null becomes 0. Any other value is converted to
        ' the field's type, and a non-numeric value would raise an error at this line.
        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = (mDset.Fields("CodPessoa").Value)
        End If

        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = (mDset.Fields("chvIdentificacao").Value)
        End If

        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = (mDset.Fields("matricula").Value)
        End If

        ' ESTipoCategoria and ESTipoVinculo are copied without any range check, so any stored
        ' number reaches the fields unchanged. A null becomes 0.
        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = (mDset.Fields("ESTipoCategoria").Value)
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = (mDset.Fields("ESTipoVinculo").Value)
        End If

        'PARAMETROS DO EVENTO

        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            ' The event-parameter columns all default to "" on null. An empty interval start or
            ' end after this call may come from a null column or from a stored empty string, since
            ' the two cases are not told apart.
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = (mDset.Fields("DtInicioIntervGeracao").Value)
        End If

        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = (mDset.Fields("DtFinalIntervGeracao").Value)
        End If

        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = (mDset.Fields("DtGeracao").Value)
        End If

        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = (mDset.Fields("IndExportacao").Value)
        End If

        ' Exportado is copied as stored. Nothing in this routine changes or checks its value, so
        ' the column's content is what the field holds.
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = (mDset.Fields("Exportado").Value)
        End If

        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = (mDset.Fields("Evento").Value)
        End If

        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = (mDset.Fields("versao").Value)
        End If

        'TABELA DO SCHEMA DO eSocial

        If IsDBNull(mDset.Fields("idEvento").Value) Then
            ' idEvento starts the schema-node columns. Like every text field here, it becomes ""
            ' on null, and no format is checked.
            midEvento = ""
        Else
            midEvento = (mDset.Fields("idEvento").Value)
        End If

        ' indRetificacao gets 0 on null. A later test on this field treats a missing value the
        ' same as a stored 0.
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = (mDset.Fields("indRetificacao").Value)
        End If

        ' nrRecibo and nrReciboRetorno, which is read further down, are separate columns loaded
        ' into separate fields. This routine does not relate or compare them.
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = (mDset.Fields("nrRecibo").Value)
        End If

        ' tpAmb, procEmi, tpInscricao and the other numeric schema columns use the 0 default. No
        ' check limits them to any set of allowed values.
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = (mDset.Fields("tpAmb").Value)
        End If

        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = (mDset.Fields("procEmi").Value)
        End If

        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = (mDset.Fields("verProc").Value)
        End If

        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = (mDset.Fields("tpInscricao").Value)
        End If

        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = (mDset.Fields("nrInscricao").Value)
        End If

        ' nomeTrab is stored as read. No trimming or case change is applied here, so surrounding
        ' spaces in the column stay in the field.
        If IsDBNull(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = (mDset.Fields("nomeTrab").Value)
        End If

        If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
            mdtAlteracao = ""
        Else
            mdtAlteracao = (mDset.Fields("dtAlteracao").Value)
        End If

        ' The column is looked up by the literal "Sexo", while the field is spelled msexo. VB
        ' identifiers ignore case, so msexo and mSexo would name the same member.
        If IsDBNull(mDset.Fields("Sexo").Value) Then
            msexo = ""
        Else
            msexo = (mDset.Fields("Sexo").Value)
        End If

        ' RacaCor, EstadoCivil and grauInstrucao use the numeric 0 default. For these, a null
        ' column and a stored 0 look the same afterwards.
        If IsDBNull(mDset.Fields("RacaCor").Value) Then
            mracaCor = 0
        Else
            mracaCor = (mDset.Fields("RacaCor").Value)
        End If

        If IsDBNull(mDset.Fields("EstadoCivil").Value) Then
            mestadoCivil = 0
        Else
            mestadoCivil = (mDset.Fields("EstadoCivil").Value)
        End If

        If IsDBNull(mDset.Fields("grauInstrucao").Value) Then
            mgrauInstrucao = 0
        Else
            mgrauInstrucao = (mDset.Fields("grauInstrucao").Value)
        End If

        ' dtNascto goes into a field defaulted to "". Its stored text comes from the implicit
        ' conversion of whatever type the column returns.
        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = (mDset.Fields("dtNascto").Value)
        End If

        If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
            mcodMunicipioNascto = ""
        Else
            mcodMunicipioNascto = (mDset.Fields("codMunicipioNascto").Value)
        End If

        If IsDBNull(mDset.Fields("ufNascto").Value) Then
            mufNascto = ""
        Else
            mufNascto = (mDset.Fields("ufNascto").Value)
        End If

        If IsDBNull(mDset.Fields("paisNascto").Value) Then
            mpaisNascto = ""
        Else
            mpaisNascto = (mDset.Fields("paisNascto").Value)
        End If

        If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = (mDset.Fields("paisNacionalidade").Value)
        End If

        If IsDBNull(mDset.Fields("NomeMae").Value) Then
            mnomeMae = ""
        Else
            mnomeMae = (mDset.Fields("NomeMae").Value)
        End If

        If IsDBNull(mDset.Fields("nomePai").Value) Then
            mnomePai = ""
        Else
            mnomePai = (mDset.Fields("nomePai").Value)
        End If

        ' The nrCtps, serieCtps and ufCtps columns are read independently. A row with only some of
        ' them null gives a mix of values and empty strings, and nothing here checks that the
        ' group is complete.
        If IsDBNull(mDset.Fields("nrCtps").Value) Then
            mnrCtps = ""
        Else
            mnrCtps = (mDset.Fields("nrCtps").Value)
        End If

        If IsDBNull(mDset.Fields("serieCtps").Value) Then
            mserieCtps = ""
        Else
            mserieCtps = (mDset.Fields("serieCtps").Value)
        End If

        If IsDBNull(mDset.Fields("ufCtps").Value) Then
            mufCtps = ""
        Else
            mufCtps = (mDset.Fields("ufCtps").Value)
        End If

        If IsDBNull(mDset.Fields("nrRIC").Value) Then
            mnrRIC = ""
        Else
            mnrRIC = (mDset.Fields("nrRIC").Value)
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRIC").Value) Then
            morgaoEmissorRIC = ""
        Else
            morgaoEmissorRIC = (mDset.Fields("orgaoEmissorRIC").Value)
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRIC").Value) Then
            mdtExpedicaoRIC = ""
        Else
            mdtExpedicaoRIC = (mDset.Fields("dtExpedicaoRIC").Value)
        End If

        ' The RG, RNE, OC and CNH document groups follow the same independent reads. No date in
        ' these groups is compared with any other, so an expiry date earlier than an issue date
        ' passes through.
        If IsDBNull(mDset.Fields("nrRG").Value) Then
            mnrRG = ""
        Else
            mnrRG = (mDset.Fields("nrRG").Value)
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRG").Value) Then
            morgaoEmissorRG = ""
        Else
            morgaoEmissorRG = (mDset.Fields("orgaoEmissorRG").Value)
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRG").Value) Then
            mdtExpedicaoRG = ""
        Else
            mdtExpedicaoRG = (mDset.Fields("dtExpedicaoRG").Value)
        End If

        If IsDBNull(mDset.Fields("nrRNE").Value) Then
            mnrRNE = ""
        Else
            mnrRNE = (mDset.Fields("nrRNE").Value)
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRNE").Value) Then
            morgaoEmissorRNE = ""
        Else
            morgaoEmissorRNE = (mDset.Fields("orgaoEmissorRNE").Value)
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRNE").Value) Then
            mdtExpedicaoRNE = ""
        Else
            mdtExpedicaoRNE = (mDset.Fields("dtExpedicaoRNE").Value)
        End If

        ' nrOC, orgaoEmissorOC, dtExpedicaoOC and dtValidadeOC each default to "" on their own. An
        ' empty field does not show whether the whole document is absent or only that column.
        If IsDBNull(mDset.Fields("nrOC").Value) Then
            mnrOC = ""
        Else
            mnrOC = (mDset.Fields("nrOC").Value)
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorOC").Value) Then
            morgaoEmissorOC = ""
        Else
            morgaoEmissorOC = (mDset.Fields("orgaoEmissorOC").Value)
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoOC").Value) Then
            mdtExpedicaoOC = ""
        Else
            mdtExpedicaoOC = (mDset.Fields("dtExpedicaoOC").Value)
        End If

        If IsDBNull(mDset.Fields("dtValidadeOC").Value) Then
            mdtValidadeOC = ""
        Else
            mdtValidadeOC = (mDset.Fields("dtValidadeOC").Value)
        End If

        If IsDBNull(mDset.Fields("nrCNH").Value) Then
            mnrCNH = ""
        Else
            mnrCNH = (mDset.Fields("nrCNH").Value)
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoCNH").Value) Then
            mdtExpedicaoCNH = ""
        Else
            mdtExpedicaoCNH = (mDset.Fields("dtExpedicaoCNH").Value)
        End If

        If IsDBNull(mDset.Fields("ufCNH").Value) Then
            mufCNH = ""
        Else
            mufCNH = (mDset.Fields("ufCNH").Value)
        End If

        If IsDBNull(mDset.Fields("dtValidadeCNH").Value) Then
            mdtValidadeCNH = ""
        Else
            mdtValidadeCNH = (mDset.Fields("dtValidadeCNH").Value)
        End If

        If IsDBNull(mDset.Fields("dtPriHab").Value) Then
            mdtPriHab = ""
        Else
            mdtPriHab = (mDset.Fields("dtPriHab").Value)
        End If

        If IsDBNull(mDset.Fields("categoriaCNH").Value) Then
            mcategoriaCNH = ""
        Else
            mcategoriaCNH = (mDset.Fields("categoriaCNH").Value)
        End If

        ' The EndBR columns and the EndExt columns, which start at paisResidenciaEndExt, are both
        ' copied unconditionally. Nothing here picks one address set over the other, so both may
        ' hold values after the call.
        If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            mtpLogradouroEndBR = ""
        Else
            mtpLogradouroEndBR = (mDset.Fields("tpLogradouroEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = (mDset.Fields("descLogradouroEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
            mnrLogradouroEndBR = ""
        Else
            mnrLogradouroEndBR = (mDset.Fields("nrLogradouroEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = (mDset.Fields("complementoEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = (mDset.Fields("bairroEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("cepEndBR").Value) Then
            mcepEndBR = ""
        Else
            mcepEndBR = (mDset.Fields("cepEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = (mDset.Fields("codMunicipioEndBR").Value)
        End If

        If IsDBNull(mDset.Fields("ufEndBR").Value) Then
            mufEndBR = ""
        Else
            mufEndBR = (mDset.Fields("ufEndBR").Value)
        End If

        ' paisResidenciaEndExt defaults to "" like the other foreign-address columns. There is no
        ' dependency between this column and the rest of its group in this routine.
        If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = (mDset.Fields("paisResidenciaEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = (mDset.Fields("descLogradouroEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = (mDset.Fields("nrLogradouroEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = (mDset.Fields("complementoEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = (mDset.Fields("bairroEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = (mDset.Fields("nomeCidadeEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
            mcodPostalEndExt = ""
        Else
            mcodPostalEndExt = (mDset.Fields("codPostalEndExt").Value)
        End If

        If IsDBNull(mDset.Fields("dtChegadaEstrang").Value) Then
            mdtChegadaEstrang = ""
        Else
            mdtChegadaEstrang = (mDset.Fields("dtChegadaEstrang").Value)
        End If

        ' Defaults are mixed within this group: classTrabEstrang gets 0 on null, while
        ' dtChegadaEstrang, casadoBrEstrang and filhosBrEstrang get "".
        If IsDBNull(mDset.Fields("classTrabEstrang").Value) Then
            mclassTrabEstrang = 0
        Else
            mclassTrabEstrang = (mDset.Fields("classTrabEstrang").Value)
        End If

        If IsDBNull(mDset.Fields("casadoBrEstrang").Value) Then
            mcasadoBrEstrang = ""
        Else
            mcasadoBrEstrang = (mDset.Fields("casadoBrEstrang").Value)
        End If

        If IsDBNull(mDset.Fields("filhosBrEstrang").Value) Then
            mfilhosBrEstrang = ""
        Else
            mfilhosBrEstrang = (mDset.Fields("filhosBrEstrang").Value)
        End If

        ' The InfoDefic flag columns are copied as stored text with a "" default. No check limits
        ' them to any set of values, and no flag affects how another is read.
        If IsDBNull(mDset.Fields("defMotoraInfoDefic").Value) Then
            mdefMotoraInfoDefic = ""
        Else
            mdefMotoraInfoDefic = (mDset.Fields("defMotoraInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("defVisualInfoDefic").Value) Then
            mdefVisualInfoDefic = ""
        Else
            mdefVisualInfoDefic = (mDset.Fields("defVisualInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("defAuditivaInfoDefic").Value) Then
            mdefAuditivaInfoDefic = ""
        Else
            mdefAuditivaInfoDefic = (mDset.Fields("defAuditivaInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("defMentalInfoDefic").Value) Then
            mdefMentalInfoDefic = ""
        Else
            mdefMentalInfoDefic = (mDset.Fields("defMentalInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("defIntelectualInfoDefic").Value) Then
            mdefIntelectualInfoDefic = ""
        Else
            mdefIntelectualInfoDefic = (mDset.Fields("defIntelectualInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            mreabilitacaoInfoDefic = ""
        Else
            mreabilitacaoInfoDefic = (mDset.Fields("reabilitacaoInfoDefic").Value)
        End If

        If IsDBNull(mDset.Fields("ObservacaoInfoDefic").Value) Then
            mObservacaoInfoDefic = ""
        Else
            mObservacaoInfoDefic = (mDset.Fields("ObservacaoInfoDefic").Value)
        End If

        ' trabAposentado defaults to "" rather than to a boolean or numeric value. Code reading it
        ' must accept the empty string as a possible state.
        If IsDBNull(mDset.Fields("trabAposentado").Value) Then
            mtrabAposentado = ""
        Else
            mtrabAposentado = (mDset.Fields("trabAposentado").Value)
        End If

        If IsDBNull(mDset.Fields("fonePrincipalContato").Value) Then
            mfonePrincipalContato = ""
        Else
            mfonePrincipalContato = (mDset.Fields("fonePrincipalContato").Value)
        End If

        If IsDBNull(mDset.Fields("foneAlternativoContato").Value) Then
            mfoneAlternativoContato = ""
        Else
            mfoneAlternativoContato = (mDset.Fields("foneAlternativoContato").Value)
        End If

        ' The e-mail and phone columns are stored verbatim. Their format is not validated here, so
        ' malformed contact data reaches the fields unchanged.
        If IsDBNull(mDset.Fields("emaiPrincipalContato").Value) Then
            memaiPrincipalContato = ""
        Else
            memaiPrincipalContato = (mDset.Fields("emaiPrincipalContato").Value)
        End If

        If IsDBNull(mDset.Fields("emaiAlternativoContato").Value) Then
            memaiAlternativoContato = ""
        Else
            memaiAlternativoContato = (mDset.Fields("emaiAlternativoContato").Value)
        End If

        ' tpRegimeTrab and tpRegimePrev use the numeric 0 default. A non-numeric value in either
        ' column would raise an error and stop the copy at this point.
        If IsDBNull(mDset.Fields("tpRegimeTrab").Value) Then
            mtpRegimeTrab = 0
        Else
            mtpRegimeTrab = (mDset.Fields("tpRegimeTrab").Value)
        End If

        If IsDBNull(mDset.Fields("tpRegimePrev").Value) Then
            mtpRegimePrev = 0
        Else
            mtpRegimePrev = (mDset.Fields("tpRegimePrev").Value)
        End If

        If IsDBNull(mDset.Fields("nrRecINfPrelim").Value) Then
            mnrRecINfPrelim = ""
        Else
            mnrRecINfPrelim = (mDset.Fields("nrRecINfPrelim").Value)
        End If

        ' DtAdmissao is text with a "" default, while tpAdmissao and indAdmissao just below are
        ' numeric with a 0 default. Each field takes the default that matches its own type.
        If IsDBNull(mDset.Fields("DtAdmissao").Value) Then
            mDtAdmissao = ""
        Else
            mDtAdmissao = (mDset.Fields("DtAdmissao").Value)
        End If

        If IsDBNull(mDset.Fields("tpAdmissao").Value) Then
            mtpAdmissao = 0
        Else
            mtpAdmissao = (mDset.Fields("tpAdmissao").Value)
        End If

        If IsDBNull(mDset.Fields("indAdmissao").Value) Then
            mindAdmissao = 0
        Else
            mindAdmissao = (mDset.Fields("indAdmissao").Value)
        End If

        If IsDBNull(mDset.Fields("indPrimeiroEmprego").Value) Then
            mindPrimeiroEmprego = ""
        Else
            mindPrimeiroEmprego = (mDset.Fields("indPrimeiroEmprego").Value)
        End If

        If IsDBNull(mDset.Fields("tpRegimeJor").Value) Then
            mtpRegimeJor = 0
        Else
            mtpRegimeJor = (mDset.Fields("tpRegimeJor").Value)
        End If

        If IsDBNull(mDset.Fields("natAtividade").Value) Then
            mnatAtividade = 0
        Else
            mnatAtividade = (mDset.Fields("natAtividade").Value)
        End If

        ' mesdataBase gets 0 on null and has no range check. For example, a stored 13 is copied as
        ' 13.
        If IsDBNull(mDset.Fields("mesdataBase").Value) Then
            mmesdataBase = 0
        Else
            mmesdataBase = (mDset.Fields("mesdataBase").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjSindCategProf").Value) Then
            mcnpjSindCategProf = ""
        Else
            mcnpjSindCategProf = (mDset.Fields("cnpjSindCategProf").Value)
        End If

        ' optanteFGTS is numeric with a 0 default, while dtOpcaoFGTS is text with a "" default.
        ' The two are read independently, so a stored option date can coexist with a 0 flag.
        If IsDBNull(mDset.Fields("optanteFGTS").Value) Then
            moptanteFGTS = 0
        Else
            moptanteFGTS = (mDset.Fields("optanteFGTS").Value)
        End If

        If IsDBNull(mDset.Fields("dtOpcaoFGTS").Value) Then
            mdtOpcaoFGTS = ""
        Else
            mdtOpcaoFGTS = (mDset.Fields("dtOpcaoFGTS").Value)
        End If

        If IsDBNull(mDset.Fields("motivoContratacaoTemp").Value) Then
            mmotivoContratacaoTemp = 0
        Else
            mmotivoContratacaoTemp = (mDset.Fields("motivoContratacaoTemp").Value)
        End If

        If IsDBNull(mDset.Fields("tpInscrAlocTemp").Value) Then
            mtpInscrAlocTemp = 0
        Else
            mtpInscrAlocTemp = (mDset.Fields("tpInscrAlocTemp").Value)
        End If

        If IsDBNull(mDset.Fields("nrInscrAlocTemp").Value) Then
            mnrInscrAlocTemp = ""
        Else
            mnrInscrAlocTemp = (mDset.Fields("nrInscrAlocTemp").Value)
        End If

        If IsDBNull(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            mcpfTrabSubstituidoTemp = ""
        Else
            mcpfTrabSubstituidoTemp = (mDset.Fields("cpfTrabSubstituidoTemp").Value)
        End If

        If IsDBNull(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            mmatricTrabSubstituidoTemp = ""
        Else
            mmatricTrabSubstituidoTemp = (mDset.Fields("matricTrabSubstituidoTemp").Value)
        End If

        ' The Estat columns start with two numeric indicators that default to 0, followed by three
        ' date-like columns that default to "".
        If IsDBNull(mDset.Fields("indProvimEstat").Value) Then
            mindProvimEstat = 0
        Else
            mindProvimEstat = (mDset.Fields("indProvimEstat").Value)
        End If

        If IsDBNull(mDset.Fields("tpProvEstat").Value) Then
            mtpProvEstat = 0
        Else
            mtpProvEstat = (mDset.Fields("tpProvEstat").Value)
        End If

        If IsDBNull(mDset.Fields("dtNomeacaoEstat").Value) Then
            mdtNomeacaoEstat = ""
        Else
            mdtNomeacaoEstat = (mDset.Fields("dtNomeacaoEstat").Value)
        End If

        If IsDBNull(mDset.Fields("dtPosseEstat").Value) Then
            mdtPosseEstat = ""
        Else
            mdtPosseEstat = (mDset.Fields("dtPosseEstat").Value)
        End If

        If IsDBNull(mDset.Fields("dtExercicioEstat").Value) Then
            mdtExercicioEstat = ""
        Else
            mdtExercicioEstat = (mDset.Fields("dtExercicioEstat").Value)
        End If

        ' The column names CodCargo and CodFuncao are capitalised differently from their fields.
        ' Only the quoted literal matters for the lookup.
        If IsDBNull(mDset.Fields("CodCargo").Value) Then
            mcodCargo = ""
        Else
            mcodCargo = (mDset.Fields("CodCargo").Value)
        End If

        If IsDBNull(mDset.Fields("CodFuncao").Value) Then
            mcodFuncao = ""
        Else
            mcodFuncao = (mDset.Fields("CodFuncao").Value)
        End If

        If IsDBNull(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = (mDset.Fields("codCateg").Value)
        End If

        ' vlrSalFixo is one of exactly two columns passed through oLib.CR_fFormataValor before
        ' storage. A null skips that call and stores 0 directly.
        If IsDBNull(mDset.Fields("vlrSalFixo").Value) Then
            mvlrSalFixo = 0
        Else
            ' The formatter receives the raw column value, and its result is then assigned to
            ' mvlrSalFixo with implicit conversion. A result that cannot convert to the field's
            ' type raises an error handled at trata_erro.
            mvlrSalFixo = oLib.CR_fFormataValor((mDset.Fields("vlrSalFixo").Value))
        End If

        If IsDBNull(mDset.Fields("unidSalFixo").Value) Then
            munidSalFixo = 0
        Else
            munidSalFixo = (mDset.Fields("unidSalFixo").Value)
        End If

        If IsDBNull(mDset.Fields("descSalVariavel").Value) Then
            mdescSalVariavel = ""
        Else
            mdescSalVariavel = (mDset.Fields("descSalVariavel").Value)
        End If

        ' TpContrato uses the numeric default, while dtTermino just below uses "". Nothing here
        ' requires a termination date for any contract type.
        If IsDBNull(mDset.Fields("TpContrato").Value) Then
            mtpContrato = 0
        Else
            mtpContrato = (mDset.Fields("TpContrato").Value)
        End If

        If IsDBNull(mDset.Fields("dtTermino").Value) Then
            mdtTermino = ""
        Else
            mdtTermino = (mDset.Fields("dtTermino").Value)
        End If

        If IsDBNull(mDset.Fields("tpInscricaoLocTrab").Value) Then
            mtpInscricaoLocTrab = 0
        Else
            mtpInscricaoLocTrab = (mDset.Fields("tpInscricaoLocTrab").Value)
        End If

        If IsDBNull(mDset.Fields("nrInscricaoLocTrab").Value) Then
            mnrInscricaoLocTrab = ""
        Else
            mnrInscricaoLocTrab = (mDset.Fields("nrInscricaoLocTrab").Value)
        End If

        If IsDBNull(mDset.Fields("tpLogradLocTrabDom").Value) Then
            mtpLogradLocTrabDom = ""
        Else
            mtpLogradLocTrabDom = (mDset.Fields("tpLogradLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("dscLogradLocTrabDom").Value) Then
            mdscLogradLocTrabDom = ""
        Else
            mdscLogradLocTrabDom = (mDset.Fields("dscLogradLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("nrLogradLocTrabDom").Value) Then
            mnrLogradLocTrabDom = ""
        Else
            mnrLogradLocTrabDom = (mDset.Fields("nrLogradLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("complementoLocTrabDom").Value) Then
            mcomplementoLocTrabDom = ""
        Else
            mcomplementoLocTrabDom = (mDset.Fields("complementoLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("bairroLocTrabDom").Value) Then
            mbairroLocTrabDom = ""
        Else
            mbairroLocTrabDom = (mDset.Fields("bairroLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("cepLocTrabDom").Value) Then
            mcepLocTrabDom = ""
        Else
            mcepLocTrabDom = (mDset.Fields("cepLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("codMunicLocTrabDom").Value) Then
            mcodMunicLocTrabDom = ""
        Else
            mcodMunicLocTrabDom = (mDset.Fields("codMunicLocTrabDom").Value)
        End If

        If IsDBNull(mDset.Fields("ufLocTrabDom").Value) Then
            mufLocTrabDom = ""
        Else
            mufLocTrabDom = (mDset.Fields("ufLocTrabDom").Value)
        End If

        ' qtdHorasTF defaults to 0. If the field is an integer type, VB rounds a fractional value
        ' on assignment to the nearest even number, so 44.5 becomes 44.
        If IsDBNull(mDset.Fields("qtdHorasTF").Value) Then
            mqtdHorasTF = 0
        Else
            mqtdHorasTF = (mDset.Fields("qtdHorasTF").Value)
        End If

        If IsDBNull(mDset.Fields("tpJornadaTF").Value) Then
            mtpJornadaTF = 0
        Else
            mtpJornadaTF = (mDset.Fields("tpJornadaTF").Value)
        End If

        If IsDBNull(mDset.Fields("dscTpJornadaTF").Value) Then
            mdscTpJornadaTF = ""
        Else
            mdscTpJornadaTF = (mDset.Fields("dscTpJornadaTF").Value)
        End If

        ' The codJornada...TFix columns are read one after another, each on its own. A null in one
        ' leaves only that field empty and does not affect the others.
        If IsDBNull(mDset.Fields("codJornadaSegTFix").Value) Then
            mcodJornadaSegTFix = ""
        Else
            mcodJornadaSegTFix = (mDset.Fields("codJornadaSegTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaTerTFix").Value) Then
            mcodJornadaTerTFix = ""
        Else
            mcodJornadaTerTFix = (mDset.Fields("codJornadaTerTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaQuaTFix").Value) Then
            mcodJornadaQuaTFix = ""
        Else
            mcodJornadaQuaTFix = (mDset.Fields("codJornadaQuaTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaQuiTFix").Value) Then
            mcodJornadaQuiTFix = ""
        Else
            mcodJornadaQuiTFix = (mDset.Fields("codJornadaQuiTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaSexTFix").Value) Then
            mcodJornadaSexTFix = ""
        Else
            mcodJornadaSexTFix = (mDset.Fields("codJornadaSexTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaSabTFix").Value) Then
            mcodJornadaSabTFix = ""
        Else
            mcodJornadaSabTFix = (mDset.Fields("codJornadaSabTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaDomTFix").Value) Then
            mcodJornadaDomTFix = ""
        Else
            mcodJornadaDomTFix = (mDset.Fields("codJornadaDomTFix").Value)
        End If

        If IsDBNull(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            mcodJornadaDiaVarTFix = ""
        Else
            mcodJornadaDiaVarTFix = (mDset.Fields("codJornadaDiaVarTFix").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjSindTrabalhador").Value) Then
            mcnpjSindTrabalhador = ""
        Else
            mcnpjSindTrabalhador = (mDset.Fields("cnpjSindTrabalhador").Value)
        End If

        ' nrProcJudAlvJud and the EmpregadorAnterior columns that follow are plain text copies
        ' with "" defaults. No relation between them is enforced here.
        If IsDBNull(mDset.Fields("nrProcJudAlvJud").Value) Then
            mnrProcJudAlvJud = ""
        Else
            mnrProcJudAlvJud = (mDset.Fields("nrProcJudAlvJud").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            mcnpjEmpregadorAnterior = ""
        Else
            mcnpjEmpregadorAnterior = (mDset.Fields("cnpjEmpregadorAnterior").Value)
        End If

        If IsDBNull(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            mdtInicioVinculoEmprAnterior = ""
        Else
            mdtInicioVinculoEmprAnterior = (mDset.Fields("dtInicioVinculoEmprAnterior").Value)
        End If

        If IsDBNull(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            mmatriculaEmpregadorAnterior = ""
        Else
            mmatriculaEmpregadorAnterior = (mDset.Fields("matriculaEmpregadorAnterior").Value)
        End If

        If IsDBNull(mDset.Fields("observacaoEmprAnterior").Value) Then
            mobservacaoEmprAnterior = ""
        Else
            mobservacaoEmprAnterior = (mDset.Fields("observacaoEmprAnterior").Value)
        End If

        ' dtAsoAdm, nrCrmAso and ufCrmAso are loaded as a loose group. Each can be empty
        ' independently of the others.
        If IsDBNull(mDset.Fields("dtAsoAdm").Value) Then
            mdtAsoAdm = ""
        Else
            mdtAsoAdm = (mDset.Fields("dtAsoAdm").Value)
        End If

        If IsDBNull(mDset.Fields("nrCrmAso").Value) Then
            mnrCrmAso = ""
        Else
            mnrCrmAso = (mDset.Fields("nrCrmAso").Value)
        End If

        If IsDBNull(mDset.Fields("ufCrmAso").Value) Then
            mufCrmAso = ""
        Else
            mufCrmAso = (mDset.Fields("ufCrmAso").Value)
        End If

        ' The OrigemTSVDS columns are all text with "" defaults, including the date column
        ' dtAdmissaoOrigemTSVDS.
        If IsDBNull(mDset.Fields("codCategOrigemTSVDS").Value) Then
            mcodCategOrigemTSVDS = ""
        Else
            mcodCategOrigemTSVDS = (mDset.Fields("codCategOrigemTSVDS").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            mcnpjOrigemTSVDS = ""
        Else
            mcnpjOrigemTSVDS = (mDset.Fields("cnpjOrigemTSVDS").Value)
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            mdtAdmissaoOrigemTSVDS = ""
        Else
            mdtAdmissaoOrigemTSVDS = (mDset.Fields("dtAdmissaoOrigemTSVDS").Value)
        End If

        If IsDBNull(mDset.Fields("matricOrigemTSVDS").Value) Then
            mmatricOrigemTSVDS = ""
        Else
            mmatricOrigemTSVDS = (mDset.Fields("matricOrigemTSVDS").Value)
        End If

        ' In the Cedente group, infoOnusCedente is the only column with a numeric 0 default. The
        ' other four default to "".
        If IsDBNull(mDset.Fields("categOrigemCedente").Value) Then
            mcategOrigemCedente = ""
        Else
            mcategOrigemCedente = (mDset.Fields("categOrigemCedente").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjCedente").Value) Then
            mcnpjCedente = ""
        Else
            mcnpjCedente = (mDset.Fields("cnpjCedente").Value)
        End If

        If IsDBNull(mDset.Fields("matriculaCedente").Value) Then
            mmatriculaCedente = ""
        Else
            mmatriculaCedente = (mDset.Fields("matriculaCedente").Value)
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoCedente").Value) Then
            mdtAdmissaoCedente = ""
        Else
            mdtAdmissaoCedente = (mDset.Fields("dtAdmissaoCedente").Value)
        End If

        If IsDBNull(mDset.Fields("infoOnusCedente").Value) Then
            minfoOnusCedente = 0
        Else
            minfoOnusCedente = (mDset.Fields("infoOnusCedente").Value)
        End If

        ' The TSVES block is the longest run of text columns. Only vlrBolsaTSVES differs, because
        ' it goes through the value formatter.
        If IsDBNull(mDset.Fields("natEstagioTSVES").Value) Then
            mnatEstagioTSVES = ""
        Else
            mnatEstagioTSVES = (mDset.Fields("natEstagioTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nivEstagioTSVES").Value) Then
            mnivEstagioTSVES = ""
        Else
            mnivEstagioTSVES = (mDset.Fields("nivEstagioTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("areaAtuacaoTSVES").Value) Then
            mareaAtuacaoTSVES = ""
        Else
            mareaAtuacaoTSVES = (mDset.Fields("areaAtuacaoTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nrApoliceTSVES").Value) Then
            mnrApoliceTSVES = ""
        Else
            mnrApoliceTSVES = (mDset.Fields("nrApoliceTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("vlrBolsaTSVES").Value) Then
            mvlrBolsaTSVES = 0
        Else
            ' This is the second and last formatted column, and it follows the same rule as
            ' vlrSalFixo: a null gives 0 without calling the formatter.
            mvlrBolsaTSVES = oLib.CR_fFormataValor((mDset.Fields("vlrBolsaTSVES").Value))
        End If

        If IsDBNull(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            mdtPrevistoTerminoTSVES = ""
        Else
            mdtPrevistoTerminoTSVES = (mDset.Fields("dtPrevistoTerminoTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            mcnpjInstEnsinoTSVES = ""
        Else
            mcnpjInstEnsinoTSVES = (mDset.Fields("cnpjInstEnsinoTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            mnomeRazaoInstEnsTSVES = ""
        Else
            mnomeRazaoInstEnsTSVES = (mDset.Fields("nomeRazaoInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            mdescLogradouroInstEnsTSVES = ""
        Else
            mdescLogradouroInstEnsTSVES = (mDset.Fields("descLogradouroInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            mnrLogradouroInstEnsTSVES = ""
        Else
            mnrLogradouroInstEnsTSVES = (mDset.Fields("nrLogradouroInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("bairroInstEnsTSVES").Value) Then
            mbairroInstEnsTSVES = ""
        Else
            mbairroInstEnsTSVES = (mDset.Fields("bairroInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("cepInstEnsTSVES").Value) Then
            mcepInstEnsTSVES = ""
        Else
            mcepInstEnsTSVES = (mDset.Fields("cepInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            mcodMunicipioInstEnsTSVES = ""
        Else
            mcodMunicipioInstEnsTSVES = (mDset.Fields("codMunicipioInstEnsTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("ufInstEnsTSVES").Value) Then
            mufInstEnsTSVES = ""
        Else
            mufInstEnsTSVES = (mDset.Fields("ufInstEnsTSVES").Value)
        End If

        ' The AgIntTSVES address columns mirror the InstEnsTSVES ones just above. They are read
        ' separately and can hold different or empty values.
        If IsDBNull(mDset.Fields("cnpjAgIntTSVES").Value) Then
            mcnpjAgIntTSVES = ""
        Else
            mcnpjAgIntTSVES = (mDset.Fields("cnpjAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            mnomeRazaoAgIntTSVES = ""
        Else
            mnomeRazaoAgIntTSVES = (mDset.Fields("nomeRazaoAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            mdescLogradouroAgIntTSVES = ""
        Else
            mdescLogradouroAgIntTSVES = (mDset.Fields("descLogradouroAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            mnrLogradouroAgIntTSVES = ""
        Else
            mnrLogradouroAgIntTSVES = (mDset.Fields("nrLogradouroAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("bairroAgIntTSVES").Value) Then
            mbairroAgIntTSVES = ""
        Else
            mbairroAgIntTSVES = (mDset.Fields("bairroAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("cepAgIntTSVES").Value) Then
            mcepAgIntTSVES = ""
        Else
            mcepAgIntTSVES = (mDset.Fields("cepAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            mcodMunicipioAgIntTSVES = ""
        Else
            mcodMunicipioAgIntTSVES = (mDset.Fields("codMunicipioAgIntTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("ufAgIntTSVES").Value) Then
            mufAgIntTSVES = ""
        Else
            mufAgIntTSVES = (mDset.Fields("ufAgIntTSVES").Value)
        End If

        ' cpfCoordenadorTSVES and nomeCoordenadorTSVES close the schema block. Neither depends on
        ' the presence of the other.
        If IsDBNull(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            mcpfCoordenadorTSVES = ""
        Else
            mcpfCoordenadorTSVES = (mDset.Fields("cpfCoordenadorTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            mnomeCoordenadorTSVES = ""
        Else
            mnomeCoordenadorTSVES = (mDset.Fields("nomeCoordenadorTSVES").Value)
        End If

        'dados e retorno

        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            ' nrReciboRetorno becomes "" on null. An empty value here does not show whether the
            ' column is null or holds an empty string.
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = (mDset.Fields("nrReciboRetorno").Value)
        End If


        ' dtIniAfast, dtDeslig, ChaveAlteracao and CodMotAfast are read last. If any of them is
        ' missing from the recordset, the error jumps to trata_erro after every earlier field has
        ' already been filled.
        If IsDBNull(mDset.Fields("dtIniAfast").Value) Then
            mdtIniAfast = ""
        Else
            mdtIniAfast = (mDset.Fields("dtIniAfast").Value)
        End If

        If IsDBNull(mDset.Fields("dtDeslig").Value) Then
            mdtDeslig = ""
        Else
            mdtDeslig = (mDset.Fields("dtDeslig").Value)
        End If

        ' ChaveAlteracao is copied as text with a "" default. This routine does not read it or use
        ' it to choose anything.
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = (mDset.Fields("ChaveAlteracao").Value)
        End If


        ' CodMotAfast defaults to "" rather than 0, so it is held as text even though related
        ' indicator columns use numeric defaults.
        If IsDBNull(mDset.Fields("CodMotAfast").Value) Then
            mCodMotAfast = ""
        Else
            mCodMotAfast = (mDset.Fields("CodMotAfast").Value)
        End If


        ' False is assigned to mRetorno. If mRetorno is numeric, VB converts False to 0, which
        ' sets success apart from the codes 1 and 2 used on the other paths.
        mRetorno = False

        ' Exit Sub keeps the success path from falling into trata_erro, which would otherwise show
        ' an error and overwrite mRetorno with 2.
        Exit Sub
trata_erro:
        ' Err.Number and Err.Description come from the error that caused the jump. The error is
        ' shown through oErr and not rethrown, so the caller sees no exception and has to check
        ' mRetorno.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        ' 2 is set after the display call, so it is the final code whichever line failed. Fields
        ' read before that line may already hold new values from the current row.
        mRetorno = 2
    End Sub


End Class
