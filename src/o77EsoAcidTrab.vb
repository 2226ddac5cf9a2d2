' Maps one row of table ESO_ACID_TRABALHO to in-memory fields and moves it between the program and
' the database. It builds SQL text, passes it to oSQL.CR_Traduz and runs the result on the ADO
' connection given through BDConexao. To read, callers set the key properties and call MontaSet,
' then LeProximo; both fill the fields through sMoveDados. To write, callers call BuscaChave,
' which records whether the six-column key exists, then Salva, which inserts or updates according
' to that answer. Exclui and ExcluiVinc delete unexported rows along with their rows in two child
' tables, and the Sub methods report 0, 1 or 2 through Retorno.
Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' One instance holds one record at a time, and every read and write works on the instance fields.
''' A caller that reuses an instance for another record carries over every value it does not
''' overwrite. Salva writes the values exactly as they stand.
''' </summary>
Friend Class o77EsoAcidTrab
	Implements System.IDisposable
	' --------------------------------------------------------------------------------
	' SISTEMA: Classe para Tabela ESO_ACID_TRABALHO
	' --------------------------------------------------------------------------------
	
	Const ctObj As String = "o77EsoAcidTrab"
	
	'============= DADOS internos a classe (PRIVADOS)
	Private mChaveExiste As Boolean
	''' <summary>
	''' mBuscaChave is set True only by a BuscaChave whose query actually ran, and Salva refuses to
	''' run while it is False. mChaveExiste, declared just above, holds that query's answer and
	''' decides whether Salva inserts or updates. Salva clears neither flag, so a second Salva
	''' without a fresh BuscaChave acts on the old answer. For example, after an insert the flags
	''' still say the key is missing.
	''' </summary>
	Private mBuscaChave As Boolean
	
	' conexão default com banco
	Private mCnx As ADODB.Connection
	
	' dataset que aponta para a tabela
	Private mDset As ADODB.Recordset
	' retorna status do último método executado
	Private mRetorno As Short
	
	' se existe retorno de string com todos os
	' campos da tabela selecionados (diferente de *)
	Private mTotalSet As Boolean
	
	' ordem de classificacao do set
	Private mOrdemSet As Short
	
	' banco de dados a ser manipulado
	Private mTipoBanco As Short
	
	'============= DADOS publicos da classe (restritos ao modulo, pois sao chamados
	'                                        diretamente) PRIVADOS
	Private mDataGeracao As Object
	''' <summary>
	''' mDataGeracao, this field, mCodEmpresa, mNroFilial, mchvIdentificacao and mdtOcorrencia
	''' together form the key. BuscaChave, the UPDATE in Salva and a keyed MontaSet all use these
	''' six. Their values are concatenated straight into the SQL text, with no conversion other than
	''' VB's default conversion to string.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
    ''' <summary>
    ''' NroFilial is part of the key and is a Short, so it is limited to the Short range. Exclui
    ''' treats 0 as "any filial": it then also drops the worker-key and occurrence-date filters and
    ''' works on the whole generation batch.
    ''' </summary>
    Private mNroFilial As Short
    Private mcpfTrab As String

    Private mnisTrab As String

    ''' <summary>
    ''' CodPessoa is the only Integer among the numeric columns. Salva writes it with CInt after the
    ''' % marker, while the other numeric values go through CShort.
    ''' </summary>
    Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	''' <summary>
	''' Date-valued fields such as this one are declared Object. They can hold a date read from the
	''' table, the "" that sMoveDados stores for a NULL column, or Nothing before any assignment.
	''' When Salva builds its statement, each of these empty forms becomes SQL NULL.
	''' </summary>
	Private mdtOcorrencia As Object
	Private mmatricula As String
	Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
	''' <summary>
	''' The generation interval start and end, like DtGeracao, are written by Salva and loaded by
	''' sMoveDados. No filter in this class refers to them.
	''' </summary>
	Private mDtInicioIntervGeracao As Object
	Private mDtFinalIntervGeracao As Object
	Private mDtGeracao As Object
	''' <summary>
	''' IndExportacao and Exportado are separate columns. The delete and retification filters test
	''' only Exportado; IndExportacao is simply stored and loaded.
	''' </summary>
	Private mIndExportacao As String

    ' controle de exportação para o eSocial
    Private mExportado As String
    Private mEvento As String
    ''' <summary>
    ''' idEvento is stored with the row. It also narrows MontaSet to rows with this idEvento when
    ''' the global gAbrirSomenteEvento is True and this value is not empty.
    ''' </summary>
    Private midEvento As String
    Private mindRetificacao As Short
    ''' <summary>
    ''' nrRecibo and nrReciboRetorno are independent columns. BuscaRetificacao filters on
    ''' nrReciboRetorno and hands it back, while nrRecibo is only stored and loaded.
    ''' </summary>
    Private mnrRecibo As String
    ''' <summary>
    ''' tpAmb is written per row by Salva. BuscaRetificacao and ExcluiVinc, however, compare the
    ''' column with the global gTipoAmbAtualeSocial rather than with this field. A row saved with a
    ''' different tpAmb is therefore invisible to those two methods.
    ''' </summary>
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short

    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mCodCateg As String
    Private mdtNascto As Object
    Private mCodCargo As String
    Private mdtAcidente As Object
    Private mhoraAcidente As String
    ''' <summary>
    ''' horasTrabAntesAcidente is a Short, written with CShort. A value outside the Short range
    ''' fails when it is loaded from the table or converted in Salva, and in either case the
    ''' method's error handler runs.
    ''' </summary>
    Private mhorasTrabAntesAcidente As Short
    Private mtpAcidente As String
    ''' <summary>
    ''' tpCat is the value BuscaRetificacao passes back through its first parameter. It takes the
    ''' value from the newest transmitted row carrying a return receipt, reading NULL as 0.
    ''' </summary>
    Private mtpCat As Short
    Private mindCatParcial As String

    Private mindCatObito As String
    Private mindComunicPolicia As String
    Private mcodSitGeradora As String
    Private mtpLocal As Short
    Private mdescLocal As String
    Private mdescLogradouro As String
    Private mnrLogradouroLocal As String
    Private mcodMunicipio As String
    Private muf As String
    Private mcodCNES As String
    Private mdtAtendimento As Object
    Private mhrAtendimento As String
    Private mindInternacao As String
    Private mdurTratamento As Short
    Private mindAfastamento As String
    ''' <summary>
    ''' The lesion descriptions, probable diagnoses and observations are each split over four
    ''' separate columns numbered 1 to 4. Each column is loaded and saved independently, with no
    ''' joining or splitting in this class.
    ''' </summary>
    Private mdescLesao1 As String
    Private mdescLesao2 As String
    Private mdescLesao3 As String
    Private mdescLesao4 As String
    Private mdiagProvavel1 As String
    Private mdiagProvavel2 As String
    Private mdiagProvavel3 As String
    Private mdiagProvavel4 As String
    Private mcodCID As String
    Private mobservacao1 As String
    Private mobservacao2 As String
    Private mobservacao3 As String
    Private mobservacao4 As String
    Private mnomeMedico As String
    Private mnrCRM As String
    Private mufCRM As String
    Private mdtCatOrigem As Object
    Private mnrCatOrigem As String
    ''' <summary>
    ''' ChaveAlteracao is the last column in both the INSERT list and the UPDATE SET list.
    ''' sMoveDados loads it from the table like any other text column.
    ''' </summary>
    Private mChaveAlteracao As String
    Private miniciatCAT As Short
    ''' <summary>
    ''' When sMoveDados reads a row, this field receives the joined text of observacaoCAT through
    ''' observacaoCAT3. When Salva writes, it goes only to the observacaoCAT column.
    ''' </summary>
    Private mobservacaoCAT As String
    Private mobservacaoCAT1 As String
    Private mobservacaoCAT2 As String
    Private mobservacaoCAT3 As String
    Private mtpInscLocal As Short
    Private mnrInscLocal As String
    Private mcodAmbLocal As String
    Private mdscLesao As String
    Private mideOC As Short
    ''' <summary>
    ''' BuscaRetificacao looks only at rows where this column is not NULL. For database types other
    ''' than 1 it also adds a further inequality filter on this column. Salva never emits NULL for
    ''' it; the value always goes through the $[ ] text marker.
    ''' </summary>
    Private mnrReciboRetorno As String
    Private mdtObito As Object
    Private mpaisLocalAcid As String
    Private mcodPostalLocalAcid As String
    Private mcomplementoLocal As String
    Private mbairroLocal As String
    Private mcepLocal As String
    Private mtpLograd As String

    '================= Propriedades expostas (publicas)

    ' Use as propriedades PUBLICAS para passar valores
    ' para a classe antes de chamar os Métodos.  Os valores
    ' contidos nestas variaveis apos a chamada dos métodos
    '  é o resultado do processamento.
    Public Property DataGeracao() As Object
        Get
            ' The value is returned exactly as held, since the setter does no checking. It can be
            ' a date from the table, "" for a NULL column, or whatever the caller assigned.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' NroFilial is a key part in BuscaChave, MontaSet, ExcluiVinc and the UPDATE. In Exclui it
    ''' also acts as a switch, where 0 widens the deletion to the whole batch.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' CodPessoa is stored and loaded only. No query in this class filters on it.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    ''' <summary>
    ''' chvIdentificacao is the text part of the key. Together with dtOcorrencia it identifies an
    ''' occurrence across generation batches. That is how BuscaRetificacao and ExcluiVinc use it,
    ''' since they leave the batch date and time out of their filters.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    ''' <summary>
    ''' dtOcorrencia is appended after @ in every WHERE clause built here, with no NULL
    ''' substitution. It must therefore hold the occurrence date before BuscaChave, MontaSet,
    ''' ExcluiVinc, BuscaRetificacao or Salva is called.
    ''' </summary>
    Public Property dtOcorrencia() As Object
        Get
            dtOcorrencia = mdtOcorrencia
        End Get
        Set(ByVal Value As Object)
            mdtOcorrencia = Value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property

    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    ' controle do eSocial
    Public Property Exportado() As String
        Get
            ' "S" and "E" are the values the filters test for. Exclui and ExcluiVinc delete only
            ' rows whose Exportado is NULL or neither of them. BuscaRetificacao reads only rows
            ' with one of them and returns data only when the newest such row is "S".
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' idEvento is read by MontaSet only when gAbrirSomenteEvento is set. The value is then matched
    ''' against the Idevento column to open that single event's rows.
    ''' </summary>
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' indRetificacao is written by Salva with CShort and loaded as 0 when the column is NULL.
    ''' </summary>
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting tpAmb affects only what Salva writes. The environment filter in BuscaRetificacao and
    ''' ExcluiVinc comes from gTipoAmbAtualeSocial.
    ''' </summary>
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Public Property CodCateg() As String
        Get
            CodCateg = mCodCateg
        End Get
        Set(ByVal Value As String)
            mCodCateg = Value
        End Set
    End Property

    Public Property dtNascto() As Object
        Get
            dtNascto = mdtNascto
        End Get
        Set(ByVal Value As Object)
            mdtNascto = Value
        End Set
    End Property

    ''' <summary>
    ''' iniciatCAT is a Short, written with CShort and loaded as 0 for NULL, like the other numeric
    ''' properties.
    ''' </summary>
    Public Property iniciatCAT() As Short
        Get
            iniciatCAT = miniciatCAT
        End Get
        Set(ByVal Value As Short)
            miniciatCAT = Value
        End Set
    End Property

    Public Property ideOC() As Short
        Get
            ideOC = mideOC
        End Get
        Set(ByVal Value As Short)
            mideOC = Value
        End Set
    End Property

    ''' <summary>
    ''' After a read, observacaoCAT holds the four observacaoCAT columns joined with no separator.
    ''' On save the whole string goes into the observacaoCAT column.
    ''' </summary>
    Public Property observacaoCAT() As String
        Get
            observacaoCAT = mobservacaoCAT
        End Get
        Set(ByVal Value As String)
            mobservacaoCAT = Value
        End Set
    End Property

    Public Property dscLesao() As String
        Get
            dscLesao = mdscLesao
        End Get
        Set(ByVal Value As String)
            mdscLesao = Value
        End Set
    End Property

    ''' <summary>
    ''' This property is filled by sMoveDados from the stored row, or "" when NULL. BuscaRetificacao
    ''' does not use it: it returns the receipt through its own ByRef parameter and leaves this
    ''' property unchanged.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    Public Property CodCargo() As String
        Get
            CodCargo = mCodCargo
        End Get
        Set(ByVal Value As String)
            mCodCargo = Value
        End Set
    End Property

    Public Property paisLocalAcid() As String
        Get
            paisLocalAcid = mpaisLocalAcid
        End Get
        Set(ByVal Value As String)
            mpaisLocalAcid = Value
        End Set
    End Property

    Public Property codPostalLocalAcid() As String
        Get
            codPostalLocalAcid = mcodPostalLocalAcid
        End Get
        Set(ByVal Value As String)
            mcodPostalLocalAcid = Value
        End Set
    End Property

    Public Property complementoLocal() As String
        Get
            complementoLocal = mcomplementoLocal
        End Get
        Set(ByVal Value As String)
            mcomplementoLocal = Value
        End Set
    End Property

    Public Property bairroLocal() As String
        Get
            bairroLocal = mbairroLocal
        End Get
        Set(ByVal Value As String)
            mbairroLocal = Value
        End Set
    End Property

    Public Property cepLocal() As String
        Get
            cepLocal = mcepLocal
        End Get
        Set(ByVal Value As String)
            mcepLocal = Value
        End Set
    End Property

    Public Property tpLograd() As String
        Get
            tpLograd = mtpLograd
        End Get
        Set(ByVal Value As String)
            mtpLograd = Value
        End Set
    End Property

    ''' <summary>
    ''' dtAcidente follows the date rule in Salva. The INSERT writes NULL when it is blank, and the
    ''' UPDATE writes NULL when IsDate6 rejects it.
    ''' </summary>
    Public Property dtAcidente() As Object
        Get
            dtAcidente = mdtAcidente
        End Get
        Set(ByVal Value As Object)
            mdtAcidente = Value
        End Set
    End Property

    Public Property HoraAcidente() As String
        Get
            HoraAcidente = mhoraAcidente
        End Get
        Set(ByVal Value As String)
            mhoraAcidente = Value
        End Set
    End Property

    Public Property horasTrabAntesAcidente() As Short
        Get
            horasTrabAntesAcidente = mhorasTrabAntesAcidente
        End Get
        Set(ByVal Value As Short)
            mhorasTrabAntesAcidente = Value
        End Set
    End Property

    Public Property tpAcidente() As String
        Get
            tpAcidente = mtpAcidente
        End Get
        Set(ByVal Value As String)
            mtpAcidente = Value
        End Set
    End Property

    ''' <summary>
    ''' tpCat is loaded as 0 for NULL and written with CShort. BuscaRetificacao returns the stored
    ''' value of the newest transmitted row separately.
    ''' </summary>
    Public Property tpCat() As Short
        Get
            tpCat = mtpCat
        End Get
        Set(ByVal Value As Short)
            mtpCat = Value
        End Set
    End Property

    Public Property indCatParcial() As String
        Get
            indCatParcial = mindCatParcial
        End Get
        Set(ByVal Value As String)
            mindCatParcial = Value
        End Set
    End Property

    Public Property indCatObito() As String
        Get
            indCatObito = mindCatObito
        End Get
        Set(ByVal Value As String)
            mindCatObito = Value
        End Set
    End Property

    Public Property indComunicPolicia() As String
        Get
            indComunicPolicia = mindComunicPolicia
        End Get
        Set(ByVal Value As String)
            mindComunicPolicia = Value
        End Set
    End Property

    Public Property codSitGeradora() As String
        Get
            codSitGeradora = mcodSitGeradora
        End Get
        Set(ByVal Value As String)
            mcodSitGeradora = Value
        End Set
    End Property

    Public Property tpLocal() As Short
        Get
            tpLocal = mtpLocal
        End Get
        Set(ByVal Value As Short)
            mtpLocal = Value
        End Set
    End Property

    Public Property descLocal() As String
        Get
            descLocal = mdescLocal
        End Get
        Set(ByVal Value As String)
            mdescLocal = Value
        End Set
    End Property

    Public Property descLogradouro() As String
        Get
            descLogradouro = mdescLogradouro
        End Get
        Set(ByVal Value As String)
            mdescLogradouro = Value
        End Set
    End Property

    Public Property nrLogradouroLocal() As String
        Get
            nrLogradouroLocal = mnrLogradouroLocal
        End Get
        Set(ByVal Value As String)
            mnrLogradouroLocal = Value
        End Set
    End Property

    Public Property CodMunicipio() As String
        Get
            CodMunicipio = mcodMunicipio
        End Get
        Set(ByVal Value As String)
            mcodMunicipio = Value
        End Set
    End Property

    Public Property uf() As String
        Get
            uf = muf
        End Get
        Set(ByVal Value As String)
            muf = Value
        End Set
    End Property

    Public Property codCNES() As String
        Get
            codCNES = mcodCNES
        End Get
        Set(ByVal Value As String)
            mcodCNES = Value
        End Set
    End Property

    Public Property dtAtendimento() As Object
        Get
            dtAtendimento = mdtAtendimento
        End Get
        Set(ByVal Value As Object)
            mdtAtendimento = Value
        End Set
    End Property

    Public Property hrAtendimento() As String
        Get
            hrAtendimento = mhrAtendimento
        End Get
        Set(ByVal Value As String)
            mhrAtendimento = Value
        End Set
    End Property

    Public Property indInternacao() As String
        Get
            indInternacao = mindInternacao
        End Get
        Set(ByVal Value As String)
            mindInternacao = Value
        End Set
    End Property

    Public Property durTratamento() As Short
        Get
            durTratamento = mdurTratamento
        End Get
        Set(ByVal Value As Short)
            mdurTratamento = Value
        End Set
    End Property

    Public Property indAfastamento() As String
        Get
            indAfastamento = mindAfastamento
        End Get
        Set(ByVal Value As String)
            mindAfastamento = Value
        End Set
    End Property

    Public Property descLesao1() As String
        Get
            descLesao1 = mdescLesao1
        End Get
        Set(ByVal Value As String)
            mdescLesao1 = Value
        End Set
    End Property

    Public Property descLesao2() As String
        Get
            descLesao2 = mdescLesao2
        End Get
        Set(ByVal Value As String)
            mdescLesao2 = Value
        End Set
    End Property

    Public Property descLesao3() As String
        Get
            descLesao3 = mdescLesao3
        End Get
        Set(ByVal Value As String)
            mdescLesao3 = Value
        End Set
    End Property

    Public Property descLesao4() As String
        Get
            descLesao4 = mdescLesao4
        End Get
        Set(ByVal Value As String)
            mdescLesao4 = Value
        End Set
    End Property

    Public Property diagProvavel1() As String
        Get
            diagProvavel1 = mdiagProvavel1
        End Get
        Set(ByVal Value As String)
            mdiagProvavel1 = Value
        End Set
    End Property

    Public Property diagProvavel2() As String
        Get
            diagProvavel2 = mdiagProvavel2
        End Get
        Set(ByVal Value As String)
            mdiagProvavel2 = Value
        End Set
    End Property

    Public Property diagProvavel3() As String
        Get
            diagProvavel3 = mdiagProvavel3
        End Get
        Set(ByVal Value As String)
            mdiagProvavel3 = Value
        End Set
    End Property

    Public Property diagProvavel4() As String
        Get
            diagProvavel4 = mdiagProvavel4
        End Get
        Set(ByVal Value As String)
            mdiagProvavel4 = Value
        End Set
    End Property

    Public Property codCID() As String
        Get
            codCID = mcodCID
        End Get
        Set(ByVal Value As String)
            mcodCID = Value
        End Set
    End Property

    Public Property Observacao1() As String
        Get
            Observacao1 = mobservacao1
        End Get
        Set(ByVal Value As String)
            mobservacao1 = Value
        End Set
    End Property

    Public Property Observacao2() As String
        Get
            Observacao2 = mobservacao2
        End Get
        Set(ByVal Value As String)
            mobservacao2 = Value
        End Set
    End Property

    Public Property Observacao3() As String
        Get
            Observacao3 = mobservacao3
        End Get
        Set(ByVal Value As String)
            mobservacao3 = Value
        End Set
    End Property

    Public Property Observacao4() As String
        Get
            Observacao4 = mobservacao4
        End Get
        Set(ByVal Value As String)
            mobservacao4 = Value
        End Set
    End Property

    Public Property nomeMedico() As String
        Get
            nomeMedico = mnomeMedico
        End Get
        Set(ByVal Value As String)
            mnomeMedico = Value
        End Set
    End Property

    Public Property nrCRM() As String
        Get
            nrCRM = mnrCRM
        End Get
        Set(ByVal Value As String)
            mnrCRM = Value
        End Set
    End Property

    Public Property ufCRM() As String
        Get
            ufCRM = mufCRM
        End Get
        Set(ByVal Value As String)
            mufCRM = Value
        End Set
    End Property

    Public Property dtCatOrigem() As Object
        Get
            dtCatOrigem = mdtCatOrigem
        End Get
        Set(ByVal Value As Object)
            mdtCatOrigem = Value
        End Set
    End Property

    ''' <summary>
    ''' dtObito is saved alongside indCatObito. The date is written as NULL whenever it is blank
    ''' (INSERT) or not a date (UPDATE).
    ''' </summary>
    Public Property dtObito() As Object
        Get
            dtObito = mdtObito
        End Get
        Set(ByVal Value As Object)
            mdtObito = Value
        End Set
    End Property

    Public Property nrCatOrigem() As String
        Get
            nrCatOrigem = mnrCatOrigem
        End Get
        Set(ByVal Value As String)
            mnrCatOrigem = Value
        End Set
    End Property

    ''' <summary>
    ''' observacaoCAT1 is written by Salva from its own field. sMoveDados never assigns it, so after
    ''' a read it keeps whatever the caller set, or the "" given at initialisation.
    ''' </summary>
    Public Property observacaoCAT1() As String
        Get
            observacaoCAT1 = mobservacaoCAT1
        End Get
        Set(ByVal Value As String)
            mobservacaoCAT1 = Value
        End Set
    End Property

    Public Property observacaoCAT2() As String
        Get
            observacaoCAT2 = mobservacaoCAT2
        End Get
        Set(ByVal Value As String)
            mobservacaoCAT2 = Value
        End Set
    End Property

    Public Property observacaoCAT3() As String
        Get
            observacaoCAT3 = mobservacaoCAT3
        End Get
        Set(ByVal Value As String)
            mobservacaoCAT3 = Value
        End Set
    End Property

    Public Property tpInscLocal() As Short
        Get
            tpInscLocal = mtpInscLocal
        End Get
        Set(ByVal Value As Short)
            mtpInscLocal = Value
        End Set
    End Property

    Public Property nrInscLocal() As String
        Get
            nrInscLocal = mnrInscLocal
        End Get
        Set(ByVal Value As String)
            mnrInscLocal = Value
        End Set
    End Property

    Public Property codAmbLocal() As String
        Get
            codAmbLocal = mcodAmbLocal
        End Get
        Set(ByVal Value As String)
            mcodAmbLocal = Value
        End Set
    End Property

    ' controle de alteração
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    '================= Propriedades expostas PARA USO INTERNO DO SISTEMA
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The Connection created here is immediately replaced by the caller's object, so the
            ' instance always ends up holding the caller's connection. Class_Terminate_VB6 only
            ' drops this reference and never closes it.
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection switches the class into whole-set mode. MontaSet then filters
            ' only by the generation batch and sorts the rows. Set TotalSet to False after
            ' BDConexao, not before, when a single keyed read is wanted, because this line
            ' overwrites it.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Retorno is 0 after a completed write or delete, or after a row was loaded. It is 1 when
    ''' MontaSet or LeProximo found no row or there was no open set. It is 2 after an error dialog
    ''' or a refused Salva. BuscaChave and BuscaRetificacao leave it untouched and report through
    ''' their Boolean results.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' False makes MontaSet add chvIdentificacao and DtOcorrencia to the WHERE with no ORDER BY.
    ''' True leaves them out and orders by NroFilial, then nomeTrab. The field starts as False, but
    ''' assigning BDConexao turns it True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Until this is assigned, mTipoBanco holds -1 from initialisation, and MontaSet and BuscaChave
    ''' stop with an error dialog. BuscaRetificacao appends its extra nrReciboRetorno filter for
    ''' every value other than 1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    '================= métodos usados pela classe (PRIVADOS)

    '-------------------------------------------------------------------------------
    'FUNÇÃO: MontaSet()
    'OBJETIVO: Montar record set conforme parametros
    'PARAMETROS:
    'RETORNO: True ou False
    '-------------------------------------------------------------------------------
    Sub MontaSet()
        ' MontaSet builds a SELECT * for the batch identified by DataGeracao, HoraGeracao,
        ' CodEmpresa and NroFilial, narrowed by the switches below. It runs the query and leaves
        ' the result open in mDset for LeProximo. When a row comes back, sMoveDados copies it into
        ' the fields and sets Retorno to 0; MontaSet itself never assigns 0.
        On Error GoTo TrataErro

        Dim s As String = ""
        Dim wvar As Short

        ' testa se o objeto foi instanciado
        If mCnx Is Nothing Then
            ' Both guards run before mDset is touched. With no connection or no database type,
            ' Retorno becomes 2 and mDset still refers to whatever set an earlier call left.
            wvar = oErr.CR_ExibeErros(1002, "",
                                     vbOKOnly + vbCritical,
                                     "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub

        End If

        If mTipoBanco = -1 Then
            wvar = oErr.CR_ExibeErros(1020, "",
                                     vbOKOnly + vbCritical,
                                     "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' instancia nova o Cursor de conjunto de registro
        mDset = Nothing
        ' The previous set is only dereferenced here, not closed. From this point LeProximo walks
        ' the new one.
        mDset = New ADODB.Recordset

        ' The statements in this class follow one marker pattern: text values are wrapped in $[ ],
        ' date values follow @, and numeric values follow %. CR_Traduz rewrites the whole string,
        ' and the SQL actually sent is read back from CR_SQLGerado.
        s = "SELECT * FROM ESO_ACID_TRABALHO"

        ' monta where (sempre tem chave completa)
        s = s & " WHERE "

        ' monta string com campos a setar
        s = s & " DataGeracao = @" & mDataGeracao
        s = s & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        s = s & " AND NroFilial = %" & CShort(mNroFilial)

        ' gAbrirSomenteEvento acts as a one-shot request. When it is True and idEvento is filled,
        ' only rows with that idEvento are opened and the flag is cleared, so the next call lists
        ' normally. If idEvento is empty the flag stays set and applies to the next call that has
        ' an idEvento.
        If (gAbrirSomenteEvento And midEvento <> "") Then ' só abre o ultimo evento exportado
            s = s & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' total set?
        If mTotalSet = False Then
            ' In key mode the WHERE carries the same six columns that BuscaChave and the UPDATE in
            ' Salva use as the key, so only the matching record is read. Whole-set mode instead
            ' takes the ELSE branch and adds the ORDER BY.
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
        Else
            ' classifica (se necessario)
            s = s & " Order By NroFilial, nomeTrab ASC"
        End If

        ' traduz sql
        With oSQL
            ' When translation fails, the dialog shows CR_MsgErro with the generated SQL rather
            ' than the original text in s. Retorno becomes 2 and no query runs.
            If .CR_Traduz(s, False) = False Then
                wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

            ' The set comes from Connection.Execute, which in ADO gives a forward-only, read-only
            ' cursor. Reading is therefore a single forward pass: MontaSet loads the first row and
            ' LeProximo calls MoveNext for each later one.
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' não achou?
        If mDset.EOF Then
            ' On an empty result the fields keep their previous values. Callers must test Retorno
            ' for 1 rather than looking at the properties.
            mRetorno = 1
            Exit Sub
        End If

        ' move leitura
        ' movimenta dados
        sMoveDados()

        Exit Sub

TrataErro:
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: MontaSet", 0)
        ' Any runtime error ends here, including a failing Execute or one raised inside the WHERE
        ' construction. The dialog names MontaSet and Retorno becomes 2.
        mRetorno = 2

    End Sub


    '------------------------------------------------------------------------------
    'FUNÇÃO: BuscaRetificacao
    'OBJETIVO: Buscar dados de uma retificacao
    'PARAMETROS:
    'RETORNO: true ou false, conforme encontrou ou não
    '------------------------------------------------------------------------------
    Function BuscaRetificacao(ByRef ptpCat As Short, ByRef pnrReciboRetorno As String) As Boolean
        ' BuscaRetificacao finds the most recent transmitted row for this company, worker key and
        ' occurrence date in the current environment that has a return receipt. Rows are ordered
        ' newest first by generation date, then time, then receipt. Only the first row is
        ' examined, and the ByRef parameters are written and True returned only when that row's
        ' Exportado is "S".
        On Error GoTo TrataErro
        Dim RsDados As ADODB.Recordset
        Dim s As String = ""
        Dim wvar As Short

        ' monta instrucao  SQL
        s = "SELECT * FROM ESO_ACID_TRABALHO"

        ' where
        s = s & " WHERE "
        ' Unlike BuscaChave, this filter leaves out the generation date, time and filial. Rows
        ' from every batch of this occurrence compete, and the descending order picks the newest.
        s = s & " CodEmpresa =$[" & mCodEmpresa & "]"
        s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        s = s & " AND DtOcorrencia = @" & mdtOcorrencia
        s = s & " AND (Exportado = $[S] OR Exportado = $[E])"
        s = s & " AND tpAmb = %" & gTipoAmbAtualeSocial
        s = s & " AND nrReciboRetorno Is not Null"
        ' desconsidera NULL ou '' conforme a bound, pois não tem funcao na CR_Traduz
        If mTipoBanco <> 1 Then
            ' This filter is added only when mTipoBanco differs from 1. Its marker is passed
            ' through CR_Traduz like any other text value.
            s = s & " AND nrReciboRetorno <> $[@@] "
        End If

        ' Pode ter mais de uma retificação mas estando ordenado por Data/Hora de geração decrescente, indica que
        ' a primeira é a ultima retificação e vale para as próximas
        s = s & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        ' abre cursor
        With oSQL
            ' The query runs only when translation succeeds. Otherwise the dialog is shown and
            ' control jumps to Saida with RsDados still Nothing, which sFechaSet tolerates. The
            ' function then returns its default value, False.
            If .CR_Traduz(s, False) = True Then
                RsDados = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: BuscaChave", 0)
                GoTo Saida
            End If

            ' não encontrou??
            If Not RsDados.EOF Then
                ' referencia ao ultimo evento exportado para o eSocial,
                ' se esta não existir, deve procurar por registros não exportados, 
                If RsDados.Fields("Exportado").Value = "S" Then
                    ' A NULL tpCat is returned as 0 and a NULL receipt as "". For example, a
                    ' newest "S" row with NULL tpCat and receipt R gives ptpCat 0,
                    ' pnrReciboRetorno R and a result of True.
                    If IsDBNull(RsDados.Fields("tpCat").Value) Then
                        ptpCat = 0
                    Else
                        ptpCat = RsDados.Fields("tpCat").Value
                    End If
                    If IsDBNull(RsDados.Fields("nrReciboRetorno").Value) Then
                        pnrReciboRetorno = ""
                    Else
                        pnrReciboRetorno = RsDados.Fields("nrReciboRetorno").Value
                    End If
                    BuscaRetificacao = True
                Else
                    ' Suppose the newest row is "E" and an older row is "S". The result is False
                    ' even though the older "S" row exists, and both parameters keep the values
                    ' the caller passed in.
                    BuscaRetificacao = False
                End If
            Else
                BuscaRetificacao = False
            End If

        End With

Saida:
        ' Every path passes through Saida, including errors via Resume Saida and translation
        ' failures via GoTo, so the local set is closed before returning.
        sFechaSet(RsDados)
        RsDados = Nothing

        Exit Function

TrataErro:
        ' On a runtime error the dialog is shown and execution resumes at Saida. The function
        ' returns False unless the True assignment had already run.
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: BuscaChave", 0)
        Resume Saida

    End Function

    '------------------------------------------------------------------------------
    'FUNÇÃO: BuscaChave
    'OBJETIVO: Buscar pela chave
    'PARAMETROS:
    'RETORNO: true ou false, conforme encontrou ou não
    '------------------------------------------------------------------------------
    Function BuscaChave() As Boolean
        ' BuscaChave checks whether a row with the full six-column key exists and stores the
        ' answer in mChaveExiste. mBuscaChave marks that the check actually ran. Salva depends on
        ' both, so BuscaChave must be called after the key properties are final and again before
        ' each Salva.
        On Error GoTo TrataErro
        Dim RsDados As ADODB.Recordset
        Dim s As String = ""
        Dim wvar As Short

        ' inicializa controles
        mBuscaChave = False
        ' Both flags are lowered first. An early exit, translation failure or runtime error
        ' therefore leaves Salva blocked rather than acting on an earlier answer.
        BuscaChave = False

        ' testa se o objeto foi instanciado
        If mCnx Is Nothing Then
            wvar = oErr.CR_ExibeErros(1002, "",
                                     vbOKOnly + vbCritical,
                                     "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            wvar = oErr.CR_ExibeErros(1020, "",
                                     vbOKOnly + vbCritical,
                                     "Método: BuscaChave", 1)
            Exit Function
        End If

        ' monta instrucao  SQL
        s = "SELECT * FROM ESO_ACID_TRABALHO"

        ' where = chave
        s = s & " WHERE "
        ' chave primaria

        s = s & " DataGeracao = @" & mDataGeracao
        s = s & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        s = s & " AND NroFilial = %" & CShort(mNroFilial)
        s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        s = s & " AND DtOcorrencia = @" & mdtOcorrencia

        ' abre cursor
        With oSQL
            If .CR_Traduz(s, False) = True Then
                ' The set is opened only to test for EOF. No field is copied into the instance, so
                ' the properties keep the caller's values.
                RsDados = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: BuscaChave", 0)
                GoTo Saida
            End If

            ' não encontrou??
            If RsDados.EOF = True Then
                ' For example, a key that matches no row sets mChaveExiste to False. A following
                ' Salva(1) then inserts, and Salva with any other mode is refused.
                mChaveExiste = False
                BuscaChave = False
            Else
                mChaveExiste = True
                BuscaChave = True
            End If

            ' This is set only after the query ran and the EOF test completed. A translation
            ' failure jumps past it to Saida, which keeps Salva blocked.
            mBuscaChave = True
        End With


Saida:
        sFechaSet(RsDados)
        RsDados = Nothing

        Exit Function

TrataErro:
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: BuscaChave", 0)

        ' A runtime error leaves the same blocked state as the guard exits. Salva will refuse to
        ' write until BuscaChave succeeds.
        mBuscaChave = False
        BuscaChave = False
        Resume Saida


    End Function




    '-------------------------------------------------------------------------------
    'FUNÇÃO: ExcluiVinc
    'OBJETIVO: Excluir as dependencias desta tabela
    'PARAMETROS:
    'RETORNO: true ou false
    '-------------------------------------------------------------------------------
    Sub ExcluiVinc()
        ' ExcluiVinc removes every row for this company, filial, worker key and occurrence date in
        ' the current environment that is not marked exported. It covers all generation batches
        ' and also deletes the matching rows in the two child tables. Rows with Exportado "S" or
        ' "E" are kept, so BuscaRetificacao can still find their receipts afterwards.
        On Error GoTo TrataErro

        Dim TSet As ADODB.Recordset
        Dim s As String = ""
        Dim wvar As Short

        ' monta instrucao  SQL
        s = "SELECT * FROM ESO_ACID_TRABALHO"

        ' monta where  (remove a chave pois a tabela preve o recurso de varias chaves achável por registro)
        s = s & " WHERE "
        ' chave primaria
        s = s & " CodEmpresa =$[" & mCodEmpresa & "]"
        s = s & " AND NroFilial = %" & CShort(mNroFilial)
        s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        s = s & " AND DtOcorrencia = @" & mdtOcorrencia
        ' campos do usuário - restrição(es)
        s = s & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' The environment filter uses the global gTipoAmbAtualeSocial, the same source
        ' BuscaRetificacao uses. The instance's tpAmb field plays no part here.
        s = s & " AND tpAmb = %" & gTipoAmbAtualeSocial

        ' abre cursor
        With oSQL
            If .CR_Traduz(s, False) = True Then
                TSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                ' If the selection cannot be translated, nothing is deleted and Retorno becomes 2.
                wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' For each selected row, the three DELETE statements take DataGeracao and HoraGeracao from
        ' that row. The other four key parts come from the fields, which equal the row's values
        ' because they formed the SELECT filter.
        While Not TSet.EOF

            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRABALHO"
            ' where
            s = s & " WHERE "
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            s = s & " AND NroFilial = %" & CShort(mNroFilial)
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    ' Each DELETE is executed as soon as it is built. If a later statement fails,
                    ' rows already removed stay removed. The parent row is deleted first, then its
                    ' rows in ESO_ACID_TRAB_AG_CAUSADOR and ESO_ACID_TRAB_PART_ATINGIDA.
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    ' The selection is closed before leaving on this failure path. Retorno 2 tells
                    ' the caller that the removal stopped part way.
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With


            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRAB_AG_CAUSADOR"
            ' where
            s = s & " WHERE "
            ' The child table is matched on the same six column values as the parent. No other
            ' link between the tables is used here.
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            s = s & " AND NroFilial = %" & CShort(mNroFilial)
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With

            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRAB_PART_ATINGIDA"
            ' where
            s = s & " WHERE "
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            s = s & " AND NroFilial = %" & CShort(mNroFilial)
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With

            ' The cursor advances only after all three deletes for the current row. The loop keeps
            ' reading from the set opened before any deletion.
            TSet.MoveNext()
        End While
        sFechaSet(TSet)

        ' When the selection is empty the loop is skipped, and the method still reports success
        ' with 0.
        mRetorno = 0
        Exit Sub

TrataErro:
        ' On a runtime error, deletions already executed remain. The open selection is closed and
        ' Retorno becomes 2.
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: ExcluiVinc", 0)
        mRetorno = 2
        sFechaSet(TSet)

    End Sub


    '-------------------------------------------------------------------------------
    'FUNÇÃO: Salva
    'OBJETIVO: Realizar INCLUSAO ou ALTERACAO de uma instancia
    '          na tabela sql, conforme o valor do parametro
    'PARAMETROS: Modo
    'RETORNO: Status do resultado via MSI
    '-------------------------------------------------------------------------------
    Sub Salva(ByVal pModo As Short)
        ' Salva writes the current fields as one row. pModo 1 asks for an INSERT, and any other
        ' value asks for an UPDATE of the row whose six key columns match the fields. The request
        ' is checked against the result of the last BuscaChave, and no SQL is built if they
        ' disagree.
        On Error GoTo TrataErro

        Dim s As String = ""
        Dim Erro As Short
        Dim Modo As Short
        ' verifica se buscou a chave antes da operação
        If mBuscaChave = False Then
            ' If no BuscaChave has run since the flags were last lowered, nothing is written and
            ' Retorno becomes 2.
            Erro = oErr.CR_ExibeErros(1024, "",
                                     vbOKOnly + vbCritical,
                                     "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            ' Four cases are possible. Key missing with pModo 1 gives INSERT (Modo 1); key missing
            ' with any other mode gives error 45. Key present with any mode except 1 gives UPDATE
            ' (Modo 0); key present with pModo 1 gives error 15. For example, BuscaChave found the
            ' row and the caller passes 2, so Modo is 0 and the UPDATE branch runs.
            If pModo = 1 Then
                Modo = 1
            Else
                Erro = oErr.CR_ExibeErros(45, "",
                                         vbOKOnly + vbCritical,
                                         "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                Modo = 0
            Else
                Erro = oErr.CR_ExibeErros(15, "",
                                         vbOKOnly + vbCritical,
                                         "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' The retry path in TrataErro jumps back to this label, so everything from here down must build
' the same statement when run again. The string s is rebuilt from the fields each time, and Modo
' keeps the value chosen above.
MontaInstrucao:
        If Modo = 1 Then

            ' comando INSERT
            s = "INSERT INTO ESO_ACID_TRABALHO("
            ' The column list and the VALUES list are matched only by position. Any column added,
            ' removed or moved here needs the same change in the VALUES part, or values land in
            ' the wrong columns.
            s = s & "DataGeracao,"
            s = s & "HoraGeracao,"
            s = s & "CodEmpresa,"
            s = s & "NroFilial,"
            s = s & "cpfTrab,"
            s = s & "nisTrab,"
            s = s & "CodPessoa,"
            s = s & "chvIdentificacao,"
            s = s & "DtOcorrencia,"
            s = s & "matricula,"
            s = s & "ESTipoCategoria,"
            s = s & "ESTipoVinculo,"
            s = s & "DtInicioIntervGeracao,"
            s = s & "DtFinalIntervGeracao,"
            s = s & "DtGeracao,"
            s = s & "IndExportacao,"
            s = s & "Exportado,"
            s = s & "Evento,"
            s = s & "idEvento,"
            s = s & "indRetificacao,"
            s = s & "nrRecibo,"
            s = s & "tpAmb,"
            s = s & "procEmi,"
            s = s & "verProc,"
            s = s & "tpInscricao,"
            s = s & "nrInscricao,"
            s = s & "nomeTrab,"
            s = s & "codCateg,"
            s = s & "dtNascto,"
            s = s & "codCargo,"
            s = s & "dtAcidente,"
            s = s & "horaAcidente,"
            s = s & "horasTrabAntesAcidente,"
            s = s & "tpAcidente,"
            s = s & "tpCat,"
            s = s & "indCatObito,"
            s = s & "dtObito,"
            s = s & "indComunicPolicia,"
            s = s & "codSitGeradora,"
            s = s & "iniciatCAT,"
            s = s & "observacaoCAT,"
            s = s & "observacaoCAT1,"
            s = s & "observacaoCAT2,"
            s = s & "observacaoCAT3,"
            s = s & "tpLocal,"
            s = s & "descLocal,"
            s = s & "descLogradouro,"
            s = s & "nrLogradouroLocal,"
            s = s & "complementoLocal,"
            s = s & "bairroLocal,"
            s = s & "cepLocal,"
            s = s & "codMunicipio,"
            s = s & "uf,"
            s = s & "tpInscLocal,"
            s = s & "nrInscLocal,"
            s = s & "codAmbLocal,"
            s = s & "paisLocalAcid,"
            s = s & "codPostalLocalAcid,"
            s = s & "codCNES,"
            s = s & "dtAtendimento,"
            s = s & "hrAtendimento,"
            s = s & "indInternacao,"
            s = s & "durTratamento,"
            s = s & "indAfastamento,"
            s = s & "dscLesao,"
            s = s & "descLesao1,"
            s = s & "descLesao2,"
            s = s & "descLesao3,"
            s = s & "descLesao4,"
            s = s & "diagProvavel1,"
            s = s & "diagProvavel2,"
            s = s & "diagProvavel3,"
            s = s & "diagProvavel4,"
            s = s & "codCID,"
            s = s & "observacao1,"
            s = s & "observacao2,"
            s = s & "observacao3,"
            s = s & "observacao4,"
            s = s & "nomeMedico,"
            s = s & "ideOC,"
            s = s & "nrCRM,"
            s = s & "ufCRM,"
            s = s & "dtCatOrigem,"
            s = s & "nrCatOrigem,"
            s = s & "tpLograd,"
            s = s & "nrReciboRetorno,"
            s = s & "ChaveAlteracao)"

            ' valores
            s = s & " VALUES ("
            ' For dates, a blank value becomes NULL; this covers "" from sMoveDados and an unset
            ' field, which compares equal to "". Anything else is appended after @ and left to
            ' CR_Traduz. The UPDATE branch tests IsDate6 instead, so non-date text reaches this
            ' INSERT as @ text but becomes NULL in an UPDATE.
            If Trim(mDataGeracao) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mDataGeracao & ","
            End If
            s = s & "$[" & mHoraGeracao & "],"
            s = s & "$[" & mCodEmpresa & "],"
            ' FK
            s = s & "%" & CShort(mNroFilial) & ","
            s = s & "$[" & mcpfTrab & "],"
            s = s & "$[" & mnisTrab & "],"
            ' CodPessoa is the one value converted with CInt. Every other value after % goes
            ' through CShort and must fit a Short.
            s = s & "%" & CInt(mCodPessoa) & ","
            s = s & "$[" & mchvIdentificacao & "],"
            If Trim(mdtOcorrencia) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtOcorrencia & ","
            End If
            s = s & "$[" & mmatricula & "],"
            s = s & "%" & CShort(mESTipoCategoria) & ","
            s = s & "%" & CShort(mESTipoVinculo) & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mDtGeracao & ","
            End If
            s = s & "$[" & mIndExportacao & "],"
            s = s & "$[" & mExportado & "],"
            s = s & "$[" & mEvento & "],"
            s = s & "$[" & midEvento & "],"
            s = s & "%" & CShort(mindRetificacao) & ","
            s = s & "$[" & mnrRecibo & "],"
            s = s & "%" & CShort(mtpAmb) & ","
            s = s & "%" & CShort(mprocEmi) & ","
            s = s & "$[" & mverProc & "],"
            s = s & "%" & CShort(mtpInscricao) & ","
            s = s & "$[" & mnrInscricao & "],"
            s = s & "$[" & mnomeTrab & "],"
            s = s & "$[" & mCodCateg & "],"
            If Trim(mdtNascto) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtNascto & ","
            End If
            s = s & "$[" & mCodCargo & "],"
            If Trim(mdtAcidente) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtAcidente & ","
            End If
            s = s & "$[" & mhoraAcidente & "],"
            s = s & "%" & CShort(mhorasTrabAntesAcidente) & ","
            s = s & "$[" & mtpAcidente & "],"
            s = s & "%" & CShort(mtpCat) & ","
            s = s & "$[" & mindCatObito & "],"
            If Trim(mdtObito) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtObito & ","
            End If
            s = s & "$[" & mindComunicPolicia & "],"
            s = s & "$[" & mcodSitGeradora & "],"
            s = s & "%" & CShort(miniciatCAT) & ","
            s = s & "$[" & mobservacaoCAT & "],"
            s = s & "$[" & mobservacaoCAT1 & "],"
            s = s & "$[" & mobservacaoCAT2 & "],"
            s = s & "$[" & mobservacaoCAT3 & "],"
            s = s & "%" & CShort(mtpLocal) & ","
            s = s & "$[" & mdescLocal & "],"
            s = s & "$[" & mdescLogradouro & "],"
            s = s & "$[" & mnrLogradouroLocal & "],"
            s = s & "$[" & mcomplementoLocal & "],"
            s = s & "$[" & mbairroLocal & "],"
            s = s & "$[" & mcepLocal & "],"
            s = s & "$[" & mcodMunicipio & "],"
            s = s & "$[" & muf & "],"
            s = s & "%" & CShort(mtpInscLocal) & ","
            s = s & "$[" & mnrInscLocal & "],"
            s = s & "$[" & mcodAmbLocal & "],"
            s = s & "$[" & mpaisLocalAcid & "],"
            s = s & "$[" & mcodPostalLocalAcid & "],"
            s = s & "$[" & mcodCNES & "],"
            If Trim(mdtAtendimento) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtAtendimento & ","
            End If
            s = s & "$[" & mhrAtendimento & "],"
            s = s & "$[" & mindInternacao & "],"
            s = s & "%" & CShort(mdurTratamento) & ","
            s = s & "$[" & mindAfastamento & "],"
            s = s & "$[" & mdscLesao & "],"
            s = s & "$[" & mdescLesao1 & "],"
            s = s & "$[" & mdescLesao2 & "],"
            s = s & "$[" & mdescLesao3 & "],"
            s = s & "$[" & mdescLesao4 & "],"
            s = s & "$[" & mdiagProvavel1 & "],"
            s = s & "$[" & mdiagProvavel2 & "],"
            s = s & "$[" & mdiagProvavel3 & "],"
            s = s & "$[" & mdiagProvavel4 & "],"
            s = s & "$[" & mcodCID & "],"
            s = s & "$[" & mobservacao1 & "],"
            s = s & "$[" & mobservacao2 & "],"
            s = s & "$[" & mobservacao3 & "],"
            s = s & "$[" & mobservacao4 & "],"
            s = s & "$[" & mnomeMedico & "],"
            s = s & "%" & CShort(mideOC) & ","
            s = s & "$[" & mnrCRM & "],"
            s = s & "$[" & mufCRM & "],"
            If Trim(mdtCatOrigem) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtCatOrigem & ","
            End If
            s = s & "$[" & mnrCatOrigem & "],"
            s = s & "$[" & mtpLograd & "],"
            s = s & "$[" & mnrReciboRetorno & "],"
            ' ChaveAlteracao is last in both lists, and its value closes the VALUES parenthesis.
            s = s & "$[" & mChaveAlteracao & "])"

        Else
            ' comando UPDATE   
            s = "UPDATE ESO_ACID_TRABALHO SET "

            ' The UPDATE sets every non-key column from the fields. Any property the caller
            ' neither loaded nor assigned overwrites the stored column with its current value,
            ' initially "" or 0. Reading the row through MontaSet before changing some properties
            ' keeps the other columns as they were.
            s = s & "cpfTrab =$[" & mcpfTrab & "],"
            s = s & "nisTrab =$[" & mnisTrab & "],"
            s = s & "CodPessoa = %" & CInt(mCodPessoa) & ","
            s = s & "matricula =$[" & mmatricula & "],"
            s = s & "ESTipoCategoria = %" & CShort(mESTipoCategoria) & ","
            s = s & "ESTipoVinculo = %" & CShort(mESTipoVinculo) & ","
            ' IsDate6 decides NULL here. For example, a DtInicioIntervGeracao of "" or non-date
            ' text gives "DtInicioIntervGeracao = NULL", while a valid date gives @ followed by
            ' its text.
            If Not VB6Methods.IsDate6(mDtInicioIntervGeracao) Then
                s = s & "DtInicioIntervGeracao = NULL,"
            Else
                s = s & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not VB6Methods.IsDate6(mDtFinalIntervGeracao) Then
                s = s & "DtFinalIntervGeracao = NULL,"
            Else
                s = s & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not VB6Methods.IsDate6(mDtGeracao) Then
                s = s & "DtGeracao = NULL,"
            Else
                s = s & "DtGeracao = @" & mDtGeracao & ","
            End If
            s = s & "IndExportacao =$[" & mIndExportacao & "],"
            s = s & "Exportado =$[" & mExportado & "],"
            s = s & "Evento =$[" & mEvento & "],"
            s = s & "idEvento =$[" & midEvento & "],"
            s = s & "indRetificacao = %" & CShort(mindRetificacao) & ","
            s = s & "nrRecibo =$[" & mnrRecibo & "],"
            s = s & "tpAmb = %" & CShort(mtpAmb) & ","
            s = s & "procEmi = %" & CShort(mprocEmi) & ","
            s = s & "verProc =$[" & mverProc & "],"
            s = s & "tpInscricao = %" & CShort(mtpInscricao) & ","
            s = s & "nrInscricao =$[" & mnrInscricao & "],"
            s = s & "nomeTrab =$[" & mnomeTrab & "],"
            s = s & "codCateg =$[" & mCodCateg & "],"
            If Not VB6Methods.IsDate6(mdtNascto) Then
                s = s & "dtNascto = NULL,"
            Else
                s = s & "dtNascto = @" & mdtNascto & ","
            End If
            s = s & "codCargo =$[" & mCodCargo & "],"
            If Not VB6Methods.IsDate6(mdtAcidente) Then
                s = s & "dtAcidente = NULL,"
            Else
                s = s & "dtAcidente = @" & mdtAcidente & ","
            End If
            s = s & "horaAcidente =$[" & mhoraAcidente & "],"
            s = s & "horasTrabAntesAcidente = %" & CShort(mhorasTrabAntesAcidente) & ","
            s = s & "tpAcidente = $[" & mtpAcidente & "],"
            s = s & "tpCat = %" & CShort(mtpCat) & ","
            s = s & "indCatObito =$[" & mindCatObito & "],"
            If Not VB6Methods.IsDate6(mdtObito) Then
                s = s & "dtObito = NULL,"
            Else
                s = s & "dtObito = @" & mdtObito & ","
            End If
            s = s & "indComunicPolicia =$[" & mindComunicPolicia & "],"
            s = s & "codSitGeradora =$[" & mcodSitGeradora & "],"
            s = s & "iniciatCAT = %" & CShort(miniciatCAT) & ","
            s = s & "observacaoCAT =$[" & mobservacaoCAT & "],"
            s = s & "observacaoCAT1 =$[" & mobservacaoCAT1 & "],"
            s = s & "observacaoCAT2 =$[" & mobservacaoCAT2 & "],"
            s = s & "observacaoCAT3 =$[" & mobservacaoCAT3 & "],"
            s = s & "tpLocal = %" & CShort(mtpLocal) & ","
            s = s & "descLocal =$[" & mdescLocal & "],"
            s = s & "descLogradouro =$[" & mdescLogradouro & "],"
            s = s & "nrLogradouroLocal =$[" & mnrLogradouroLocal & "],"
            s = s & "complementoLocal =$[" & mcomplementoLocal & "],"
            s = s & "bairroLocal =$[" & mbairroLocal & "],"
            s = s & "cepLocal =$[" & mcepLocal & "],"
            s = s & "codMunicipio =$[" & mcodMunicipio & "],"
            s = s & "uf =$[" & muf & "],"
            s = s & "tpInscLocal = %" & CShort(mtpInscLocal) & ","
            s = s & "nrInscLocal =$[" & mnrInscLocal & "],"
            s = s & "codAmbLocal =$[" & mcodAmbLocal & "],"
            s = s & "paisLocalAcid =$[" & mpaisLocalAcid & "],"
            s = s & "codPostalLocalAcid =$[" & mcodPostalLocalAcid & "],"
            s = s & "codCNES =$[" & mcodCNES & "],"
            If Not VB6Methods.IsDate6(mdtAtendimento) Then
                s = s & "dtAtendimento = NULL,"
            Else
                s = s & "dtAtendimento = @" & mdtAtendimento & ","
            End If
            s = s & "hrAtendimento =$[" & mhrAtendimento & "],"
            s = s & "indInternacao =$[" & mindInternacao & "],"
            s = s & "durTratamento = %" & CShort(mdurTratamento) & ","
            s = s & "indAfastamento =$[" & mindAfastamento & "],"
            s = s & "dscLesao =$[" & mdscLesao & "],"
            s = s & "descLesao1 =$[" & mdescLesao1 & "],"
            s = s & "descLesao2 =$[" & mdescLesao2 & "],"
            s = s & "descLesao3 =$[" & mdescLesao3 & "],"
            s = s & "descLesao4 =$[" & mdescLesao4 & "],"
            s = s & "diagProvavel1 =$[" & mdiagProvavel1 & "],"
            s = s & "diagProvavel2 =$[" & mdiagProvavel2 & "],"
            s = s & "diagProvavel3 =$[" & mdiagProvavel3 & "],"
            s = s & "diagProvavel4 =$[" & mdiagProvavel4 & "],"
            s = s & "codCID =$[" & mcodCID & "],"
            s = s & "observacao1 =$[" & mobservacao1 & "],"
            s = s & "observacao2 =$[" & mobservacao2 & "],"
            s = s & "observacao3 =$[" & mobservacao3 & "],"
            s = s & "observacao4 =$[" & mobservacao4 & "],"
            s = s & "nomeMedico =$[" & mnomeMedico & "],"
            s = s & "ideOC = %" & CShort(mideOC) & ","
            s = s & "nrCRM =$[" & mnrCRM & "],"
            s = s & "ufCRM =$[" & mufCRM & "],"
            If Not VB6Methods.IsDate6(mdtCatOrigem) Then
                s = s & "dtCatOrigem = NULL,"
            Else
                s = s & "dtCatOrigem = @" & mdtCatOrigem & ","
            End If
            s = s & "nrCatOrigem =$[" & mnrCatOrigem & "],"
            s = s & "tpLograd =$[" & mtpLograd & "],"
            s = s & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"

            ' campo de alteração
            s = s & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            ' monta where
            s = s & " WHERE "
            ' chave 
            s = s & " DataGeracao = @" & mDataGeracao
            ' The key columns appear only in the WHERE, so an UPDATE never changes a row's key.
            ' Changing a key property makes Salva target a different row, whose existence
            ' BuscaChave must have confirmed.
            s = s & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            s = s & " AND NroFilial = %" & CShort(mNroFilial)
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
        End If

        ' executa instrução
        With oSQL
            ' traduz
            If .CR_Traduz(s, False) = True Then
                ' The affected-row count from Execute is not read. An UPDATE that matched no row
                ' still ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Erro = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Resume_Next:
        Exit Sub

TrataErro:
        ' If the error dialog returns vbRetry, the statement is rebuilt from MontaInstrucao and
        ' executed again. Any other answer sets Retorno to 2 and leaves through Resume_Next.
        Erro = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: Salva", 0)
        If Erro = vbRetry Then
            Resume MontaInstrucao
        End If

        mRetorno = 2
        Resume Resume_Next
        Resume

    End Sub

    ''' <summary>
    ''' sMoveDados copies the current row of mDset into the fields and sets Retorno to 0 once all
    ''' are done. NULL becomes "" for text and date fields and 0 for numeric ones. It is the only
    ''' place that loads fields from the table: MontaSet uses it for the first row and LeProximo for
    ''' each next one.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' verifica se o dset está aberto
        If mDset Is Nothing Then
            ' If no set is open or the cursor is past the end, the fields keep their old values
            ' and Retorno becomes 1.
            mRetorno = 1
            Exit Sub
        End If

        ' validacao de contexto
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' if do banco
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' Applying the NULL rule, a NULL DataGeracao becomes "". Salva's INSERT would write it
            ' back as NULL, and the UPDATE never touches it because it is a key column.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Non-NULL values are assigned through the implicit conversion that Option Strict Off
            ' allows. A stored number outside the Short range raises an error, ends in the handler
            ' with Retorno 2, and leaves the fields after it unloaded.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtOcorrencia").Value) Then
            mdtOcorrencia = ""
        Else
            ' ADO looks fields up by name without regard to case. dtOcorrencia here therefore
            ' finds the column written as DtOcorrencia elsewhere.
            mdtOcorrencia = mDset.Fields("dtOcorrencia").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            ' Exportado is loaded like any text column. An exported row read here and saved again
            ' keeps its "S" or "E" only because this value is written back unchanged.
            mExportado = mDset.Fields("Exportado").Value
        End If

        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("CodCateg").Value) Then
            mCodCateg = ""
        Else
            mCodCateg = mDset.Fields("CodCateg").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            mCodCargo = mDset.Fields("CodCargo").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtAcidente").Value) Then
            mdtAcidente = ""
        Else
            mdtAcidente = mDset.Fields("dtAcidente").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("HoraAcidente").Value) Then
            mhoraAcidente = ""
        Else
            mhoraAcidente = mDset.Fields("HoraAcidente").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("horasTrabAntesAcidente").Value) Then
            mhorasTrabAntesAcidente = 0
        Else
            mhorasTrabAntesAcidente = mDset.Fields("horasTrabAntesAcidente").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpAcidente").Value) Then
            mtpAcidente = ""
        Else
            mtpAcidente = mDset.Fields("tpAcidente").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpCat").Value) Then
            mtpCat = 0
        Else
            mtpCat = mDset.Fields("tpCat").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("indCatObito").Value) Then
            mindCatObito = ""
        Else
            mindCatObito = mDset.Fields("indCatObito").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtObito").Value) Then
            mdtObito = ""
        Else
            mdtObito = mDset.Fields("dtObito").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("indComunicPolicia").Value) Then
            mindComunicPolicia = ""
        Else
            mindComunicPolicia = mDset.Fields("indComunicPolicia").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("codSitGeradora").Value) Then
            mcodSitGeradora = ""
        Else
            mcodSitGeradora = mDset.Fields("codSitGeradora").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpLocal").Value) Then
            mtpLocal = 0
        Else
            mtpLocal = mDset.Fields("tpLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLocal").Value) Then
            mdescLocal = ""
        Else
            mdescLocal = mDset.Fields("descLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLogradouro").Value) Then
            mdescLogradouro = ""
        Else
            mdescLogradouro = mDset.Fields("descLogradouro").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrLogradouroLocal").Value) Then
            mnrLogradouroLocal = ""
        Else
            mnrLogradouroLocal = mDset.Fields("nrLogradouroLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("complementoLocal").Value) Then
            mcomplementoLocal = ""
        Else
            mcomplementoLocal = mDset.Fields("complementoLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("bairroLocal").Value) Then
            mbairroLocal = ""
        Else
            mbairroLocal = mDset.Fields("bairroLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("cepLocal").Value) Then
            mcepLocal = ""
        Else
            mcepLocal = mDset.Fields("cepLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("CodMunicipio").Value) Then
            mcodMunicipio = ""
        Else
            mcodMunicipio = mDset.Fields("CodMunicipio").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("uf").Value) Then
            muf = ""
        Else
            muf = mDset.Fields("uf").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("paisLocalAcid").Value) Then
            mpaisLocalAcid = ""
        Else
            mpaisLocalAcid = mDset.Fields("paisLocalAcid").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("codPostalLocalAcid").Value) Then
            mcodPostalLocalAcid = ""
        Else
            mcodPostalLocalAcid = mDset.Fields("codPostalLocalAcid").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("codCNES").Value) Then
            mcodCNES = ""
        Else
            mcodCNES = mDset.Fields("codCNES").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtAtendimento").Value) Then
            mdtAtendimento = ""
        Else
            mdtAtendimento = mDset.Fields("dtAtendimento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("hrAtendimento").Value) Then
            mhrAtendimento = ""
        Else
            mhrAtendimento = mDset.Fields("hrAtendimento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("indInternacao").Value) Then
            mindInternacao = ""
        Else
            mindInternacao = mDset.Fields("indInternacao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("durTratamento").Value) Then
            mdurTratamento = 0
        Else
            mdurTratamento = mDset.Fields("durTratamento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("indAfastamento").Value) Then
            mindAfastamento = ""
        Else
            mindAfastamento = mDset.Fields("indAfastamento").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLesao1").Value) Then
            mdescLesao1 = ""
        Else
            mdescLesao1 = mDset.Fields("descLesao1").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLesao2").Value) Then
            mdescLesao2 = ""
        Else
            mdescLesao2 = mDset.Fields("descLesao2").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLesao3").Value) Then
            mdescLesao3 = ""
        Else
            mdescLesao3 = mDset.Fields("descLesao3").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("descLesao4").Value) Then
            mdescLesao4 = ""
        Else
            mdescLesao4 = mDset.Fields("descLesao4").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("diagProvavel1").Value) Then
            mdiagProvavel1 = ""
        Else
            mdiagProvavel1 = mDset.Fields("diagProvavel1").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("diagProvavel2").Value) Then
            mdiagProvavel2 = ""
        Else
            mdiagProvavel2 = mDset.Fields("diagProvavel2").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("diagProvavel3").Value) Then
            mdiagProvavel3 = ""
        Else
            mdiagProvavel3 = mDset.Fields("diagProvavel3").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("diagProvavel4").Value) Then
            mdiagProvavel4 = ""
        Else
            mdiagProvavel4 = mDset.Fields("diagProvavel4").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("codCID").Value) Then
            mcodCID = ""
        Else
            mcodCID = mDset.Fields("codCID").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Observacao1").Value) Then
            mobservacao1 = ""
        Else
            mobservacao1 = mDset.Fields("Observacao1").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Observacao2").Value) Then
            mobservacao2 = ""
        Else
            mobservacao2 = mDset.Fields("Observacao2").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Observacao3").Value) Then
            mobservacao3 = ""
        Else
            mobservacao3 = mDset.Fields("Observacao3").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("Observacao4").Value) Then
            mobservacao4 = ""
        Else
            mobservacao4 = mDset.Fields("Observacao4").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrCRM").Value) Then
            mnrCRM = ""
        Else
            mnrCRM = mDset.Fields("nrCRM").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ufCRM").Value) Then
            mufCRM = ""
        Else
            mufCRM = mDset.Fields("ufCRM").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dtCatOrigem").Value) Then
            mdtCatOrigem = ""
        Else
            mdtCatOrigem = mDset.Fields("dtCatOrigem").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrCatOrigem").Value) Then
            mnrCatOrigem = ""
        Else
            mnrCatOrigem = mDset.Fields("nrCatOrigem").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("iniciatCAT").Value) Then
            miniciatCAT = 0
        Else
            miniciatCAT = mDset.Fields("iniciatCAT").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("observacaoCAT").Value) Then
            mobservacaoCAT = ""
        Else
            ' When observacaoCAT is not NULL, the four columns observacaoCAT through
            ' observacaoCAT3 are joined with no separator into this one field. For example, "AB",
            ' "CD", "E" and "F" become "ABCDEF". A NULL first column gives "", and the other three
            ' are not read.
            mobservacaoCAT = mDset.Fields("observacaoCAT").Value & "" & mDset.Fields("observacaoCAT1").Value & "" & mDset.Fields("observacaoCAT2").Value & "" & mDset.Fields("observacaoCAT3").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpInscLocal").Value) Then
            mtpInscLocal = 0
        Else
            mtpInscLocal = mDset.Fields("tpInscLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrInscLocal").Value) Then
            mnrInscLocal = ""
        Else
            mnrInscLocal = mDset.Fields("nrInscLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("codAmbLocal").Value) Then
            mcodAmbLocal = ""
        Else
            mcodAmbLocal = mDset.Fields("codAmbLocal").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("dscLesao").Value) Then
            mdscLesao = ""
        Else
            mdscLesao = mDset.Fields("dscLesao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ideOC").Value) Then
            mideOC = 0
        Else
            mideOC = mDset.Fields("ideOC").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("tpLograd").Value) Then
            mtpLograd = ""
        Else
            mtpLograd = mDset.Fields("tpLograd").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        ' Retorno becomes 0 only here, after every field loaded without error. Callers of MontaSet
        ' and LeProximo rely on this value to know a row is present.
        mRetorno = 0
        Exit Sub

TrataErro:
        Dim wvar As Short
        ' Fields assigned before the failing column keep their new values and later ones keep
        ' their old values. The instance can therefore mix two rows, and Retorno 2 signals it.
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Closes a local recordset when it is still open.
    ''' </summary>
    Private Sub sFechaSet(ByVal pSet As ADODB.Recordset)
        ' Errors are ignored, so a failing Close does not stop the caller's exit path. The
        ' parameter is ByVal, so the caller's variable still refers to the set afterwards.
        On Error Resume Next
        If Not pSet Is Nothing Then
            If pSet.State <> ADODB.ObjectStateEnum.adStateClosed Then pSet.Close()
        End If
    End Sub

    '============== Rotinas que implementam os métodos publicos expostos da classe


    '-------------------------------------------------------------------------------
    'FUNÇÃO: Exclui()
    'OBJETIVO: Excluir uma instancia da tabela
    'PARAMETROS:
    'RETORNO: true ou false
    '-------------------------------------------------------------------------------
    Sub Exclui()
        ' Exclui deletes unexported rows of one generation batch, identified by DataGeracao,
        ' HoraGeracao and CodEmpresa, together with their child rows. A non-zero NroFilial narrows
        ' it to one filial, worker key and occurrence date. A NroFilial of 0 takes every
        ' unexported row of the batch, and no tpAmb filter is applied.
        On Error GoTo TrataErro

        Dim s As String = ""
        Dim wvar As Short

        ' monta instrucao  SQL
        s = "SELECT * FROM ESO_ACID_TRABALHO"

        ' monta where  (remove a chave pois a tabela preve o recurso de varias chaves achável por registro)
        s = s & " WHERE "
        ' chave primaria
        s = s & " DataGeracao = @" & mDataGeracao
        s = s & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s = s & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' campos do usuário - restrição(es)
        s = s & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' For example, NroFilial 0 with a batch holding three unexported rows for different
        ' workers removes all three and their children. NroFilial 5 removes only the row whose
        ' chvIdentificacao and DtOcorrencia also match the fields.
        If mNroFilial <> 0 Then
            s = s & " AND NroFilial = %" & CShort(mNroFilial)
            s = s & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            s = s & " AND DtOcorrencia = @" & mdtOcorrencia
        End If

        ' abre cursor
        Dim TSet As ADODB.Recordset
        ' abre cursor
        With oSQL
            If .CR_Traduz(s, False) = True Then
                TSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                         vbOKOnly + vbCritical,
                                         "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Here every key part of each DELETE comes from the selected row itself. The statements
        ' follow each row's own filial and worker even when the selection covered the whole batch.
        While Not TSet.EOF
            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRABALHO"
            ' where
            s = s & " WHERE "
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & TSet.Fields("CodEmpresa").Value & "]"
            s = s & " AND NroFilial = %" & TSet.Fields("NroFilial").Value
            s = s & " AND chvIdentificacao =$[" & TSet.Fields("chvIdentificacao").Value & "]"
            s = s & " AND DtOcorrencia = @" & TSet.Fields("dtOcorrencia").Value
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    ' As in ExcluiVinc, the parent row is deleted before its children and each
                    ' statement executes immediately. A failure midway leaves earlier rows deleted
                    ' and Retorno at 2.
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: Exclui", 0)
                    mRetorno = 2
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With

            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRAB_AG_CAUSADOR"
            ' where
            s = s & " WHERE "
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & TSet.Fields("CodEmpresa").Value & "]"
            s = s & " AND NroFilial = %" & TSet.Fields("NroFilial").Value
            s = s & " AND chvIdentificacao =$[" & TSet.Fields("chvIdentificacao").Value & "]"
            s = s & " AND DtOcorrencia = @" & TSet.Fields("dtOcorrencia").Value
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: Exclui", 0)
                    mRetorno = 2
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With

            ' chave primária eSocial
            s = "DELETE FROM ESO_ACID_TRAB_PART_ATINGIDA"
            ' where
            s = s & " WHERE "
            s = s & " DataGeracao = @" & TSet.Fields("DataGeracao").Value
            s = s & " AND HoraGeracao =$[" & TSet.Fields("HoraGeracao").Value & "]"
            s = s & " AND CodEmpresa =$[" & TSet.Fields("CodEmpresa").Value & "]"
            s = s & " AND NroFilial = %" & TSet.Fields("NroFilial").Value
            s = s & " AND chvIdentificacao =$[" & TSet.Fields("chvIdentificacao").Value & "]"
            s = s & " AND DtOcorrencia = @" & TSet.Fields("dtOcorrencia").Value
            ' executa instrução
            With oSQL
                If .CR_Traduz(s, False) = True Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    wvar = oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine) & .CR_SQLGerado,
                                             vbOKOnly + vbCritical,
                                             "Método: Exclui", 0)
                    mRetorno = 2
                    sFechaSet(TSet)
                    Exit Sub
                End If
            End With

            TSet.MoveNext()
        End While
        sFechaSet(TSet)

        ' When nothing matched, the loop is skipped and the result is still 0.
        mRetorno = 0
        Exit Sub

TrataErro:
        wvar = oErr.CR_ExibeErros(Err.Number, Err.Description,
                                 vbOKOnly + vbCritical,
                                 "Método: Exclui", 0)
        mRetorno = 2
        ' If the error came before Execute returned, TSet is Nothing and sFechaSet skips it.
        ' Otherwise the open selection is closed.
        sFechaSet(TSet)

    End Sub

    '------------------------------------------------------------------------------
    'FUNÇÃO:    LeProximo
    'OBJETIVO:  Posiciona o inicio do dataset no próximo registro
    'PARAMETROS:
    'RETORNO:   true ou false, permitindo a manipulação de forma destacada
    '------------------------------------------------------------------------------
    Sub LeProximo()
        ' LeProximo advances the set opened by MontaSet and loads the next row. A caller typically
        ' loops while Retorno stays 0 after MontaSet. Because On Error Resume Next hides any
        ' cursor error, Retorno is the only signal, and it becomes 1 once the end is passed.
        On Error Resume Next

        ' verifica se o dset está aberto
        If mDset Is Nothing Then
            ' If MontaSet has not been called, or the instance was disposed, Retorno becomes 1 and
            ' the fields are left untouched.
            mRetorno = 1
        Else

            ' move cursor
            mDset.MoveNext()
            If mDset.EOF Then
                ' When the end is reached, the fields still hold the last row read.
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If

    End Sub

#Region "Construtor e Destrutor - Versão2005 Upgrade Helper"
    ''' <summary>
    ''' Class_Initialize_VB6 gives every text field "" and sets mTipoBanco to -1, the value MontaSet
    ''' and BuscaChave reject until BDClasse is assigned. Numeric fields start at 0, Booleans at
    ''' False and date fields at Nothing. Salva's INSERT treats Nothing the same as "" and writes
    ''' NULL.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        '================= inicializa variaveis
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mCodCateg = ""
        mCodCargo = ""
        mhoraAcidente = ""
        mtpAcidente = ""
        mindCatParcial = ""
        mindCatObito = ""
        mindComunicPolicia = ""
        mcodSitGeradora = ""
        mdescLocal = ""
        mdescLogradouro = ""
        mnrLogradouroLocal = ""
        mcodMunicipio = ""
        muf = ""
        mcodCNES = ""
        mhrAtendimento = ""
        mindInternacao = ""
        mindAfastamento = ""
        mdescLesao1 = ""
        mdescLesao2 = ""
        mdescLesao3 = ""
        mdescLesao4 = ""
        mdiagProvavel1 = ""
        mdiagProvavel2 = ""
        mdiagProvavel3 = ""
        mdiagProvavel4 = ""
        mcodCID = ""
        mobservacao1 = ""
        mobservacao2 = ""
        mobservacao3 = ""
        mobservacao4 = ""
        mnomeMedico = ""
        mnrCRM = ""
        mufCRM = ""
        mnrCatOrigem = ""
        mChaveAlteracao = ""

        mobservacaoCAT = ""
        mobservacaoCAT1 = ""
        mobservacaoCAT2 = ""
        mobservacaoCAT3 = ""
        mnrInscLocal = ""
        mcodAmbLocal = ""
        mdscLesao = ""
        mnrReciboRetorno = ""
        mpaisLocalAcid = ""
        mcodPostalLocalAcid = ""
        mcomplementoLocal = ""
        mbairroLocal = ""
        mcepLocal = ""
        mtpLograd = ""

    End Sub

    ''' <summary>
    ''' Only this object's references are dropped. Nothing in this class closes mDset or the
    ''' connection, which belongs to whoever assigned BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        ' New runs the VB6-style initialisation, so each instance starts with the defaults set
        ' above and has no connection until BDConexao is assigned.
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' After Dispose, mDset and mCnx are Nothing. LeProximo then returns 1, and MontaSet or
        ' BuscaChave stop with the connection dialog until BDConexao is assigned again.
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
