Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Imports CRSql80
Imports CRLib80

''' <summary>
''' This class maps one row of ESO_S2400_BENEF_PREVID to properties. It loads a single row or a
''' whole generation, steps through rows, tests a key, inserts, updates and deletes rows, and finds
''' the latest transmitted receipt. A connection and a database type must be set before any query.
''' </summary>
Friend Class o77EsoS2400BenPrevid
    Implements IDisposable

    Const ctObj As String = "o77EsoS2400BenPrevid"

    ''' <summary>
    ''' This field is set by BuscaChave and read by Salva to choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' This field is True only after a BuscaChave call has completed its query. Salva refuses to
    ''' run while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False



    Private mCnx As ADODB.Connection = Nothing
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' mRetorno holds 0 for success, 1 for no row or end of set, and 2 for failure. It is read
    ''' through Retorno.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet loads every beneficiary of the generation. When False, it loads one
    ''' beneficiary by key.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been set. MontaSet, BuscaChave and VerifExistenciaRecAnterior
    ''' refuse to query until BDClasse assigns one.
    ''' </summary>
    Private mTipoBanco As Short = -1

    'atributos
    Private mDataGeracao As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
    Private mHoraGeracao As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
    Private mCodEmpresa As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no módulo DraneRioMigra.dll como parâmetro de um campo  
    Private mCompetencia As Integer '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mNroFilial As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mcpfTrab As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mnisTrab As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mCodPessoa As Integer '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mchvIdentificacao As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mmatricula As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mESTipoCategoria As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
    Private mESTipoVinculo As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    

    Private mIndExportacao As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se exporta registro        
    Private mExportado As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica que ja exportou o registro        
    Private mEvento As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Codigo do evento         
    Private midEvento As String        'Chave do evento   
    Private mindRetificacao As Short        'Indica se o evento é uma retificação
    Private mnrRecibo As String        '(Recibo do xazenda)  
    Private mtpAmb As Short        '1-Produção / 2-Produção restrita        
    Private mprocEmi As Short        '1-Aplicativo do Contribuinte, 2-Aplicativo do Fisco Federal        
    Private mverProc As String        '(Versao Sistema do contrib)        
    Private mtpInscricao As Short        '1- CNPJ / 2 - CPF      
    Private mnrInscricao As String        '(Empresa)        
    Private mnomeTrab As String        '(Nome do Trabalhador - Funcionário)        
    Private mcpfBenef As String        '(Cpf benef, file da pensao alim)      
    Private mnmBenefic As String        '(Nome do benef.)       
    Private mdtNascto As Object        '(dtNasc Benef)
    Private mcodMunicipioNascto As String        '(Mun. do nasc.)   
    Private mufNascto As String        '(uf mun. nasc.)       
    Private mpaisNascto As String        '(pais nasc.)   
    Private mpaisNacionalidade As String        '(pais da nacionalidade)
    Private mnomeMae As String        '(nome Mae Benef)        
    Private mnomePai As String        '(nome. pai)    
    Private mtpLogradouroEndBR As String        '(tipo endereço)        
    Private mdescLogradouroEndBR As String        '(desc.)         
    Private mnrLogradouroEndBR As String        '(Nro)        
    Private mcomplementoEndBR As String        '(compl.)        
    Private mbairroEndBR As String        '(bairro)        
    Private mcepEndBR As String        'CEP       
    Private mcodMunicipioEndBR As String        '(cod.mun.)        
    Private mufEndBR As String        '(uf mun.)        
    Private mpaisResidenciaEndExt As String        '(pais de resd. exterior)   
    Private mdescLogradouroEndExt As String        '(desc.)         
    Private mnrLogradouroEndExt As String        '(Nro)        
    Private mcomplementoEndExt As String        '(compl.)        
    Private mbairroEndExt As String        '(bairro)        
    Private mnomeCidadeEndExt As String        '(cidade do município)         
    Private mcodPostalEndExt As String        '(cod.Postal)        
    Private mtpPlanRP As Short        '(1-Regime Próprio / 2 - Previdencia Complementar) 

    '==Inicio Beneficios
    Private mtpBenef As String        '(tipo de benef.)        
    Private mnrBenef As String        '(Nry benef.)        
    Private mtpBenefIni As String        '(tipo de benef.)       
    Private mnrBenefIni As String        '(Nry benef.)        
    Private mdtBenefIni As Object        '(data de inclusão)       
    Private mvrBenefIni As Double        '(valor base de calculo)        
    Private midQuotaIni As String        '(id da quota)
    Private mcpfInstIni As String        '(cpf do instituidor da pensao)
    Private mtpBenefAlt As String        '(tipo de benef.)        
    Private mnrBenefAlt As String        '(Nro benef.)        
    Private mdtIniBenefAlt As Object        '(data de inclusão)         
    Private mvrBenefAlt As Double        '(valor base de calculo)        
    Private midQuotaAlt As String        '(id da quota)
    Private mcpfInstAlt As String        '(cpf do instituidor da pensao)
    Private mtpBenefFim As String        '(tipo de benef.)        
    Private mnrBenefFim As String        '(Nry benef.)        
    Private mdtBenefFim As Object        '(Date)        
    Private mmtvFim As String        '(motivo do fim)
    '== Fim Beneficios        
    Private mnrReciboRetorno As String

    '==================================================================================
    '= Classe: o77EsoS2400BenPrevid 
    '=      Descrição: OBSERVAÇÃO: ESTA TABELA NÃO DEVE ARMAZENAR VALORES CALCULADOS.
    '=                  ESTA TABELA UTILIZA CHAVES NATURAIS E CHAVES ARTIFICIAIS
    '=                  CHAVES NATURAIS (CHAVES DE NEGÓCIO) NÃO DEVEM CONTER VÍGULAS OU QUEBRAS DE LINHA
    '=               Table: ESO_S2400_BENEF_PREVID 
    '=      Indices: 1 
    '==================================================================================

    '==================================================================================
    '= Propriedade: DataGeracao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método     
    '=      Tipo de Dados : Date/Time 
    '= Tamanho do Campo: (13,0) 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property DataGeracao() As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
        Get
            ' This holds a date, or "" after loading a row whose DataGeracao is NULL. The value is
            ' part of every key used by MontaSet, BuscaChave, Salva and Exclui.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
            mDataGeracao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: HoraGeracao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método     
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 7 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property HoraGeracao() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método   
            mHoraGeracao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: CodEmpresa 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no módulo DraneRioMigra.dll como parâmetro de um campo      
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 20 
    '= Tamanho do Campo: (8,0) 
    '==================================================================================
    Public Property CodEmpresa() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no módulo DraneRioMigra.dll como parâmetro de um campo  
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no módulo DraneRioMigra.dll como parâmetro de um campo  
            mCodEmpresa = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: Competencia 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Long Integer 
    '= Tamanho do Campo: (12,0) 
    '= Tamanho do Campo: (12,0) 
    '==================================================================================
    Public Property Competencia() As Integer '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mCompetencia = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: NroFilial 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Integer 
    '= Tamanho do Campo: (5,0) 
    '= Tamanho do Campo: (5,0) 
    '==================================================================================
    Public Property NroFilial() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mNroFilial = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: cpfTrab 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 11 
    '= Tamanho do Campo: (11,0) 
    '==================================================================================
    Public Property cpfTrab() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mcpfTrab = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nisTrab 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 11 
    '= Tamanho do Campo: (11,0) 
    '==================================================================================
    Public Property nisTrab() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mnisTrab = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: CodPessoa 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Long Integer 
    '= Tamanho do Campo: (5,0) 
    '= Tamanho do Campo: (5,0) 
    '==================================================================================
    Public Property CodPessoa() As Integer '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mCodPessoa = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: chvIdentificacao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 50 
    '= Tamanho do Campo: (50,0) 
    '==================================================================================
    Public Property chvIdentificacao() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mchvIdentificacao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: matricula 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 20 
    '= Tamanho do Campo: (20,0) 
    '==================================================================================
    Public Property matricula() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mmatricula = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: ESTipoCategoria 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (3,0) 
    '= Tamanho do Campo: (3,0) 
    '==================================================================================
    Public Property ESTipoCategoria() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mESTipoCategoria = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: ESTipoVinculo 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo        
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (3,0) 
    '= Tamanho do Campo: (3,0) 
    '==================================================================================
    Public Property ESTipoVinculo() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Pode ser utilizada no modulo DraneRioPrg.dll como parâmetro de um método e/ou campo    
            mESTipoVinculo = Value
        End Set
    End Property


    '==================================================================================
    '= Propriedade: IndExportacao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se exporta registro        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 1 
    '= Tamanho do Campo: (1,0) 
    '==================================================================================
    Public Property IndExportacao() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se exporta registro    
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se exporta registro    
            mIndExportacao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: Exportado 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica que ja exportou o registro       
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 1 
    '= Tamanho do Campo: (1,0) 
    '==================================================================================
    Public Property Exportado() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica que ja exportou o registro       
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica que ja exportou o registro       
            mExportado = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: Evento 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Codigo do evento        
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 6 
    '= Tamanho do Campo: (6,0) 
    '==================================================================================
    Public Property Evento() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Codigo do evento   
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Codigo do evento      
            mEvento = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: idEvento 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Chave do evento       
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 50 
    '= Tamanho do Campo: (50,0) 
    '==================================================================================
    Public Property idEvento() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Chave do evento    
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Chave do evento       
            midEvento = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: indRetificacao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se o evento é uma retificação       
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (2,0) 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property indRetificacao() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se o evento é uma retificação
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - Indica se o evento é uma retificação      
            mindRetificacao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrRecibo 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Recibo do xazenda)         
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrRecibo() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Recibo do xazenda)   
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Recibo do xazenda)      
            mnrRecibo = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpAmb 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Produção / 2-Produção restrita        
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (2,0) 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpAmb() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Produção / 2-Produção restrita  
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Produção / 2-Produção restrita        
            mtpAmb = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: procEmi 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Aplicativo do Contribuinte, 2-Aplicativo do Fisco Federal        
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (2,0) 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property procEmi() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Aplicativo do Contribuinte, 2-Aplicativo do Fisco Federal   
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1-Aplicativo do Contribuinte, 2-Aplicativo do Fisco Federal        
            mprocEmi = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: verProc 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Versao Sistema do contrib)         
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 20 
    '= Tamanho do Campo: (20,0) 
    '==================================================================================
    Public Property verProc() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Versao Sistema do contrib)  
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Versao Sistema do contrib)         
            mverProc = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpInscricao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1- CNPJ / 2 - CPF       
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (2,0) 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpInscricao() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1- CNPJ / 2 - CPF 
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - 1- CNPJ / 2 - CPF       
            mtpInscricao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrInscricao 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Empresa)         
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 14 
    '= Tamanho do Campo: (14,0) 
    '==================================================================================
    Public Property nrInscricao() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Empresa) 
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Empresa)         
            mnrInscricao = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nomeTrab 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do Trabalhador - Funcionário)         
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 75 
    '= Tamanho do Campo: (75,0) 
    '==================================================================================
    Public Property nomeTrab() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do Trabalhador - Funcionário)             '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do Trabalhador - Funcionário)
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do Trabalhador - Funcionário)             '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do Trabalhador - Funcionário)          
            mnomeTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' This finds the receipt of the latest earlier transmission for the same company, competence,
    ''' chvIdentificacao, tpBenef and nrBenef. It looks across all generations and branches. It
    ''' returns True and fills pnrReciboRetorno only when such a row exists.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo VerifExistenciaRecAnteerior_Error

        Dim lSQL As String
        Dim lDSet As ADODB.Recordset
        Dim lAcao As Short

        lSQL = ""
        lDSet = Nothing

        If mCnx Is Nothing Then
            lAcao = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            lAcao = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        ' The output is cleared only after the connection and database-type checks pass. On those
        ' two early exits the caller's variable keeps its value and the function returns False.
        pnrReciboRetorno = ""

        lSQL = "SELECT * FROM " & "ESO_S2400_BENEF_PREVID"
        lSQL = lSQL & " WHERE "
        ' Doubling each single quote stops a quote inside the key text from ending the SQL literal
        ' early. These filters are plain SQL, while the rest of the class uses the $[ ] markers.
        lSQL = lSQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND Competencia = " & mCompetencia
        lSQL = lSQL & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
        lSQL = lSQL & " AND tpBenef ='" & Replace(mtpBenef, "'", "''") & "'"
        lSQL = lSQL & " AND nrBenef ='" & Replace(mnrBenef, "'", "''") & "'"
        'Filtro por Exportado p/ ignorar registros de Demonstrativo (Não Enviar aos Servidores)
        lSQL = lSQL & " AND Exportado = 'S'"

        ' Only receipts from the environment now in use count, so a receipt from the other tpAmb
        ' value is never returned.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        lSQL = lSQL & " AND nrReciboRetorno Is not Null"
        ' When mTipoBanco is 1, only the IS NOT NULL test filters the receipt. Any other database
        ' type also gets this extra condition.
        If mTipoBanco <> 1 Then
            lSQL = lSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Sorting newest first makes the first row the latest transmission: by DataGeracao, then
        ' HoraGeracao, then the highest receipt. Only that first row is read. For example, two
        ' rows from the same day at 10:00 and 14:30 return the receipt of the 14:30 row.
        lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(lSQL, True) Then
                lDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lAcao = oErr.CR_ExibeErros(1019,
                                         .CR_MsgErro & vbNewLine &
                                         .CR_SQLGerado,
                                         16,
                                         "Método: VerifExistenciaRecAnteerior", 0)
                ' If translation fails, the function returns False with an empty receipt and
                ' releases the recordset at the exit label.
                GoTo VerifExistenciaRecAnterior_Exit
            End If
        End With

        If Not lDSet.EOF Then
            ' Concatenating with "" turns a DBNull into an empty string. The query already
            ' excludes NULL receipts, so this keeps the read from failing on an unexpected value.
            pnrReciboRetorno = "" & lDSet.Fields("nrReciboRetorno").Value
            VerifExistenciaRecAnterior = True
        Else
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        End If

VerifExistenciaRecAnterior_Exit:
        On Error Resume Next
        If Not lDSet Is Nothing Then
            If lDSet.State = ADODB.ObjectStateEnum.adStateOpen Then lDSet.Close()
        End If
        lDSet = Nothing

        Exit Function


' Any runtime error reports, returns False and resumes at the exit label so the local recordset is
' still released.
VerifExistenciaRecAnteerior_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False

        Resume VerifExistenciaRecAnterior_Exit

    End Function

    '==================================================================================
    '= Propriedade: cpfBenef 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Cpf benef, file da pensao alim)         
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 11 
    '= Tamanho do Campo: (12,0) 
    '==================================================================================
    Public Property cpfBenef() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Cpf benef, file da pensao alim)    
        Get
            cpfBenef = mcpfBenef
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Cpf benef, file da pensao alim)          
            mcpfBenef = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nmBenefic 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 75 
    '= Tamanho do Campo: (75,0) 
    '==================================================================================
    Public Property nmBenefic() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do benef.)    
        Get
            nmBenefic = mnmBenefic
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nome do benef.)          
            mnmBenefic = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: dtNascto 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (dtNasc Benef)
    '=      Tipo de Dados : Date/Time 
    '= Tamanho do Campo: (13,0) 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property dtNascto() As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (dtNasc Benef)    
        Get
            dtNascto = mdtNascto
        End Get
        Set(ByVal Value As Object) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (dtNasc Benef)          
            mdtNascto = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: codMunicipioNascto 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Mun. do nasc.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 7 
    '= Tamanho do Campo: (7,0) 
    '==================================================================================
    Public Property codMunicipioNascto() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Mun. do nasc.)     
        Get
            codMunicipioNascto = mcodMunicipioNascto
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Mun. do nasc.)          
            mcodMunicipioNascto = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: ufNascto 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun. nasc.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property ufNascto() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun. nasc.)     
        Get
            ufNascto = mufNascto
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun. nasc.)          
            mufNascto = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: paisNascto 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais nasc.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 3 
    '= Tamanho do Campo: (3,0) 
    '==================================================================================
    Public Property paisNascto() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais nasc.)     
        Get
            paisNascto = mpaisNascto
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais nasc.)          
            mpaisNascto = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: paisNacionalidade 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais da nacionalidade)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 3 
    '= Tamanho do Campo: (3,0) 
    '==================================================================================
    Public Property paisNacionalidade() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais da nacionalidade)     
        Get
            paisNacionalidade = mpaisNacionalidade
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais da nacionalidade)          
            mpaisNacionalidade = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: NomeMae 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome Mae Benef)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 70 
    '= Tamanho do Campo: (70,0) 
    '==================================================================================
    Public Property NomeMae() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome Mae Benef)    
        Get
            NomeMae = mnomeMae
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome Mae Benef)          
            mnomeMae = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nomePai 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome. pai)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 70 
    '= Tamanho do Campo: (70,0) 
    '==================================================================================
    Public Property nomePai() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome. pai)  
        Get
            nomePai = mnomePai
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (nome. pai)          
            mnomePai = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpLogradouroEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo endereço)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 4 
    '= Tamanho do Campo: (4,0) 
    '==================================================================================
    Public Property tpLogradouroEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo endereço)     
        Get
            tpLogradouroEndBR = mtpLogradouroEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo endereço)          
            mtpLogradouroEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: descLogradouroEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 60 
    '= Tamanho do Campo: (70,0) 
    '==================================================================================
    Public Property descLogradouroEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)  
        Get
            descLogradouroEndBR = mdescLogradouroEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)           
            mdescLogradouroEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrLogradouroEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 5 
    '= Tamanho do Campo: (5,0) 
    '==================================================================================
    Public Property nrLogradouroEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)  
        Get
            nrLogradouroEndBR = mnrLogradouroEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)           
            mnrLogradouroEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: complementoEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 21 
    '= Tamanho do Campo: (21,0) 
    '==================================================================================
    Public Property complementoEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)    
        Get
            complementoEndBR = mcomplementoEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)           
            mcomplementoEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: bairroEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 60 
    '= Tamanho do Campo: (60,0) 
    '==================================================================================
    Public Property bairroEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)  
        Get
            bairroEndBR = mbairroEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)           
            mbairroEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: cepEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - CEP          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 8 
    '= Tamanho do Campo: (10,0) 
    '==================================================================================
    Public Property cepEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - CEP     
        Get
            cepEndBR = mcepEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - CEP          
            mcepEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: codMunicipioEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.mun.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 7 
    '= Tamanho do Campo: (7,0) 
    '==================================================================================
    Public Property codMunicipioEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.mun.)      
        Get
            codMunicipioEndBR = mcodMunicipioEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.mun.)           
            mcodMunicipioEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: ufEndBR 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property ufEndBR() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun.)  
        Get
            ufEndBR = mufEndBR
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (uf mun.)           
            mufEndBR = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: paisResidenciaEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais de resd. exterior)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 3 
    '= Tamanho do Campo: (3,0) 
    '==================================================================================
    Public Property paisResidenciaEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais de resd. exterior)     
        Get
            paisResidenciaEndExt = mpaisResidenciaEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (pais de resd. exterior)          
            mpaisResidenciaEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: descLogradouroEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 70 
    '= Tamanho do Campo: (70,0) 
    '==================================================================================
    Public Property descLogradouroEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)    
        Get
            descLogradouroEndExt = mdescLogradouroEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (desc.)           
            mdescLogradouroEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrLogradouroEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 6 
    '= Tamanho do Campo: (6,0) 
    '==================================================================================
    Public Property nrLogradouroEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)      
        Get
            nrLogradouroEndExt = mnrLogradouroEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro)           
            mnrLogradouroEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: complementoEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 21 
    '= Tamanho do Campo: (21,0) 
    '==================================================================================
    Public Property complementoEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)     
        Get
            complementoEndExt = mcomplementoEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (compl.)           
            mcomplementoEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: bairroEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 60 
    '= Tamanho do Campo: (60,0) 
    '==================================================================================
    Public Property bairroEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)       
        Get
            bairroEndExt = mbairroEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (bairro)           
            mbairroEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nomeCidadeEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cidade do município)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 50 
    '= Tamanho do Campo: (50,0) 
    '==================================================================================
    Public Property nomeCidadeEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cidade do município)   
        Get
            nomeCidadeEndExt = mnomeCidadeEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cidade do município)           
            mnomeCidadeEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: codPostalEndExt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.Postal)           
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 11 
    '= Tamanho do Campo: (11,0) 
    '==================================================================================
    Public Property codPostalEndExt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.Postal)    
        Get
            codPostalEndExt = mcodPostalEndExt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cod.Postal)           
            mcodPostalEndExt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpPlanRP 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (1-Regime Próprio / 2 - Previdencia Complementar)         
    '=      Tipo de Dados : Byte 
    '= Tamanho do Campo: (2,0) 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpPlanRP() As Short '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (1-Regime Próprio / 2 - Previdencia Complementar)  
        Get
            tpPlanRP = mtpPlanRP
        End Get
        Set(ByVal Value As Short) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (1-Regime Próprio / 2 - Previdencia Complementar)        
            mtpPlanRP = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpBenef 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpBenef() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)     
        Get
            tpBenef = mtpBenef
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
            mtpBenef = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrBenef 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrBenef() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)     
        Get
            nrBenef = mnrBenef
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
            mnrBenef = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpBenefIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpBenefIni() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)     
        Get
            tpBenefIni = mtpBenefIni
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
            mtpBenefIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrBenefIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrBenefIni() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)     
        Get
            nrBenefIni = mnrBenefIni
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
            mnrBenefIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: dtBenefIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)          
    '=      Tipo de Dados : Date/Time 
    '= Tamanho do Campo: (13,0) 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property dtBenefIni() As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)     
        Get
            dtBenefIni = mdtBenefIni
        End Get
        Set(ByVal Value As Object) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)          
            mdtBenefIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: vrBenefIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)          
    '=      Tipo de Dados : Double 
    '= Tamanho do Campo: (18,2) 
    '= Tamanho do Campo: (18,2) 
    '==================================================================================
    Public Property vrBenefIni() As Double '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)    
        Get
            vrBenefIni = mvrBenefIni
        End Get
        Set(ByVal Value As Double) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)          
            mvrBenefIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: idQuotaIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 10 
    '= Tamanho do Campo: (10,0) 
    '==================================================================================
    Public Property idQuotaIni() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)  
        Get
            idQuotaIni = midQuotaIni
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)          
            midQuotaIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: cpfInstIni 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property cpfInstIni() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)  
        Get
            cpfInstIni = mcpfInstIni
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)          
            mcpfInstIni = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpBenefAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpBenefAlt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)     
        Get
            tpBenefAlt = mtpBenefAlt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
            mtpBenefAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: nrBenefAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrBenefAlt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro benef.)      
        Get
            nrBenefAlt = mnrBenefAlt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nro benef.)          
            mnrBenefAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: dtIniBenefAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)           
    '=      Tipo de Dados : Date/Time 
    '= Tamanho do Campo: (13,0) 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property dtIniBenefAlt() As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)     
        Get
            dtIniBenefAlt = mdtIniBenefAlt
        End Get
        Set(ByVal Value As Object) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (data de inclusão)           
            mdtIniBenefAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: vrBenefAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)          
    '=      Tipo de Dados : Double 
    '= Tamanho do Campo: (18,2) 
    '= Tamanho do Campo: (18,2) 
    '==================================================================================
    Public Property vrBenefAlt() As Double '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)    
        Get
            vrBenefAlt = mvrBenefAlt
        End Get
        Set(ByVal Value As Double) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (valor base de calculo)          
            mvrBenefAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: idQuotaAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 10 
    '= Tamanho do Campo: (10,0) 
    '==================================================================================
    Public Property idQuotaAlt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)  
        Get
            idQuotaAlt = midQuotaAlt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (id da quota)          
            midQuotaAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: cpfInstAlt 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property cpfInstAlt() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)  
        Get
            cpfInstAlt = mcpfInstAlt
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (cpf do instituidor da pensao)          
            mcpfInstAlt = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: tpBenefFim 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property tpBenefFim() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)      
        Get
            tpBenefFim = mtpBenefFim
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (tipo de benef.)          
            mtpBenefFim = Value
        End Set
    End Property

    Public Sub ExcluiVinc()
        On Error GoTo ExcluiVinc_Error

        Dim lSQL As String
        Dim lAcao As Short

        ' Unlike Exclui, this delete ignores DataGeracao and HoraGeracao and adds NroFilial. It
        ' removes the beneficiary's untransmitted rows from every generation of that competence in
        ' the current environment.
        lSQL = "DELETE FROM " & "ESO_S2400_BENEF_PREVID"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & mNroFilial
        lSQL = lSQL & " AND Competencia = %" & mCompetencia
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
        lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"

        ' The explicit "Exportado Is Null" test is required because in SQL a NULL compared with <>
        ' gives unknown, not true. Without it, a row that was never marked would survive the
        ' delete. Rows marked S or E are kept, and every other value, including blank, is removed.
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' This limits the delete to the environment now in use, so rows built for the other tpAmb
        ' value are left alone.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lAcao = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

ExcluiVinc_Exit:
        mRetorno = 0

        Exit Sub


ExcluiVinc_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
    End Sub

    '==================================================================================
    '= Propriedade: nrBenefFim 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrBenefFim() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)       
        Get
            nrBenefFim = mnrBenefFim
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Nry benef.)          
            mnrBenefFim = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: dtBenefFim 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Date)          
    '=      Tipo de Dados : Date/Time 
    '= Tamanho do Campo: (13,0) 
    '= Tamanho do Campo: (23,3) 
    '==================================================================================
    Public Property dtBenefFim() As Object '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Date)     
        Get
            dtBenefFim = mdtBenefFim
        End Get
        Set(ByVal Value As Object) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Date)          
            mdtBenefFim = Value
        End Set
    End Property

    '==================================================================================
    '= Propriedade: mtvFim 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (motivo do fim)          
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 2 
    '= Tamanho do Campo: (2,0) 
    '==================================================================================
    Public Property mtvFim() As String '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (motivo do fim)      
        Get
            mtvFim = mmtvFim
        End Get
        Set(ByVal Value As String) '(Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (motivo do fim)          
            mmtvFim = Value
        End Set
    End Property


    '==================================================================================
    '= Propriedade: nrReciboRetorno 
    '=      Descrição: (Tabela ESO_S2400_BENEF_PREVID - somente leitura) - (Recibo de Retorno em caso de Já Existente (cd.632 ou 664))    
    '=      Tipo de Dados : Text 
    '= Tamanho do Campo: 30 
    '= Tamanho do Campo: (30,0) 
    '==================================================================================
    Public Property nrReciboRetorno() As String
        Get
            ' Salva writes this receipt back to the table. VerifExistenciaRecAnterior reads it
            ' from earlier rows of the same beneficiary.
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal value As String)
            mnrReciboRetorno = value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection always switches to whole-set mode. To load a single record,
            ' set TotalSet to False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Check this after MontaSet, LeProximo, Salva, Exclui or ExcluiVinc: 0 for success, 1 for no
    ''' row, 2 for failure.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Set this to False after BDConexao, because assigning the connection sets it to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' This value decides whether queries may run at all. It also changes the receipt filter in
    ''' VerifExistenciaRecAnterior.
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

    ''' <summary>
    ''' This loads the first matching row into the properties. mRetorno is 0 when a row was loaded,
    ''' 1 when nothing matched, and 2 on a missing connection, an unset database type, a translation
    ''' failure or a runtime error.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo MontaSet_Error

        Dim lSQL As String
        Dim lAcao As Short

        lSQL = ""

        If mCnx Is Nothing Then
            lAcao = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            lAcao = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is replaced, so LeProximo always continues the
        ' latest query.
        mDset = Nothing
        mDset = New ADODB.Recordset

        lSQL = "SELECT * FROM " & "ESO_S2400_BENEF_PREVID"
        lSQL = lSQL & " WHERE "
        ' Every lookup here starts from the generation: DataGeracao, HoraGeracao, CodEmpresa and
        ' Competencia.
        lSQL = lSQL & " DataGeracao = " & "@" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND Competencia = %" & mCompetencia

        ' This filter applies only when the global flag is set and midEvento is not empty. The
        ' flag is then cleared, so it affects just this one MontaSet call. If midEvento is empty,
        ' the flag stays set and waits for the next call that has an event key.
        If (gAbrirSomenteEvento And midEvento <> "") Then
            lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' mTotalSet picks the mode. When False, the three beneficiary key values narrow the query
        ' to one record. When True, every beneficiary of the generation is loaded in a fixed order
        ' for reading with LeProximo.
        If Not mTotalSet Then
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
            lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
        Else
            ' This order holds only in whole-set mode. Rows come grouped by branch, then by worker
            ' name, then by benefit, so LeProximo walks them in that sequence.
            lSQL = lSQL & " Order By NroFilial, nomeTrab, tpBenef, nrBenef ASC"
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lAcao = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' When no row matches, the properties keep whatever values they held before the call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

MontaSet_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' This tests whether a row with the full seven-column key exists. It records the result for
    ''' Salva and returns True only when the row is there.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Error

        Dim lSQL As String
        Dim lDSet As ADODB.Recordset
        Dim lAcao As Short

        lSQL = ""
        ' Both flags are reset at the start, so an early exit or a failure leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False
        lDSet = Nothing

        If mCnx Is Nothing Then
            lAcao = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            lAcao = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        lSQL = "SELECT * FROM " & "ESO_S2400_BENEF_PREVID"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = " & "@" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND Competencia = %" & mCompetencia
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
        lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                lDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lAcao = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChave_Exit
            End If
        End With

        If lDSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' mBuscaChave becomes True only after the query has actually run. Salva does not refresh
        ' either flag, so run BuscaChave again after an insert or after changing any key property.
        mBuscaChave = True

BuscaChave_Exit:
        On Error Resume Next
        If Not lDSet Is Nothing Then
            If lDSet.State = ADODB.ObjectStateEnum.adStateOpen Then lDSet.Close()
        End If
        lDSet = Nothing

        Exit Function


BuscaChave_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume BuscaChave_Exit

    End Function

    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Error

        Dim lSQL As String
        Dim lModo As Short
        Dim lAcao As Short

        lSQL = ""
        ' Salva refuses to run until BuscaChave has completed. BuscaChave supplies mChaveExiste,
        ' which decides between INSERT and UPDATE.
        If Not mBuscaChave Then
            lAcao = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' pModo 1 means insert and is allowed only when the key was not found. Any other pModo
        ' means update and is allowed only when the key exists. Any other combination reports an
        ' error and sets mRetorno to 2 without touching the table.
        If Not mChaveExiste Then
            ' lModo 1 builds an INSERT and lModo 0 builds an UPDATE. The retry path reuses it as
            ' is.
            If pModo = 1 Then
                lModo = 1
            Else
                lAcao = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                lModo = 0
            Else
                lAcao = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

Salva_MontaSQL:
        If lModo = 1 Then
            ' The column list and the VALUES list below are matched by position, 68 entries each.
            ' A new column must go in the same place in both lists, in the UPDATE below, in
            ' sMoveDados and in New.
            lSQL = "INSERT INTO " & "ESO_S2400_BENEF_PREVID" & "("
            lSQL = lSQL & "DataGeracao,"
            lSQL = lSQL & "HoraGeracao,"
            lSQL = lSQL & "CodEmpresa,"
            lSQL = lSQL & "Competencia,"
            lSQL = lSQL & "NroFilial,"
            lSQL = lSQL & "cpfTrab,"
            lSQL = lSQL & "nisTrab,"
            lSQL = lSQL & "CodPessoa,"
            lSQL = lSQL & "chvIdentificacao,"
            lSQL = lSQL & "matricula,"
            lSQL = lSQL & "ESTipoCategoria,"
            lSQL = lSQL & "ESTipoVinculo,"
            lSQL = lSQL & "IndExportacao,"
            lSQL = lSQL & "Exportado,"
            lSQL = lSQL & "Evento,"
            lSQL = lSQL & "idEvento,"
            lSQL = lSQL & "indRetificacao,"
            lSQL = lSQL & "nrRecibo,"
            lSQL = lSQL & "tpAmb,"
            lSQL = lSQL & "procEmi,"
            lSQL = lSQL & "verProc,"
            lSQL = lSQL & "tpInscricao,"
            lSQL = lSQL & "nrInscricao,"
            lSQL = lSQL & "nomeTrab,"
            lSQL = lSQL & "cpfBenef,"
            lSQL = lSQL & "nmBenefic,"
            lSQL = lSQL & "dtNascto,"
            lSQL = lSQL & "codMunicipioNascto,"
            lSQL = lSQL & "ufNascto,"
            lSQL = lSQL & "paisNascto,"
            lSQL = lSQL & "paisNacionalidade,"
            lSQL = lSQL & "nomeMae,"
            lSQL = lSQL & "nomePai,"
            lSQL = lSQL & "tpLogradouroEndBR,"
            lSQL = lSQL & "descLogradouroEndBR,"
            lSQL = lSQL & "nrLogradouroEndBR,"
            lSQL = lSQL & "complementoEndBR,"
            lSQL = lSQL & "bairroEndBR,"
            lSQL = lSQL & "cepEndBR,"
            lSQL = lSQL & "codMunicipioEndBR,"
            lSQL = lSQL & "ufEndBR,"
            lSQL = lSQL & "paisResidenciaEndExt,"
            lSQL = lSQL & "descLogradouroEndExt,"
            lSQL = lSQL & "nrLogradouroEndExt,"
            lSQL = lSQL & "complementoEndExt,"
            lSQL = lSQL & "bairroEndExt,"
            lSQL = lSQL & "nomeCidadeEndExt,"
            lSQL = lSQL & "codPostalEndExt,"
            lSQL = lSQL & "tpPlanRP,"
            lSQL = lSQL & "tpBenef,"
            lSQL = lSQL & "nrBenef,"
            lSQL = lSQL & "tpBenefIni,"
            lSQL = lSQL & "nrBenefIni,"
            lSQL = lSQL & "dtBenefIni,"
            lSQL = lSQL & "vrBenefIni,"
            lSQL = lSQL & "idQuotaIni,"
            lSQL = lSQL & "cpfInstIni,"
            lSQL = lSQL & "tpBenefAlt,"
            lSQL = lSQL & "nrBenefAlt,"
            lSQL = lSQL & "dtIniBenefAlt,"
            lSQL = lSQL & "vrBenefAlt,"
            lSQL = lSQL & "idQuotaAlt,"
            lSQL = lSQL & "cpfInstAlt,"
            lSQL = lSQL & "tpBenefFim,"
            lSQL = lSQL & "nrBenefFim,"
            lSQL = lSQL & "dtBenefFim,"
            lSQL = lSQL & "mtvFim,"
            lSQL = lSQL & "nrReciboRetorno)"
            lSQL = lSQL & " VALUES ("
            ' A blank date is written as NULL. This covers both the "" that sMoveDados stores for
            ' a NULL column and a date left as Nothing, since Trim of Nothing gives "". A record
            ' loaded with a NULL date is therefore inserted with a NULL date again.
            If Trim(mDataGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDataGeracao & ","
            End If
            lSQL = lSQL & "$[" & mHoraGeracao & "],"
            lSQL = lSQL & "$[" & mCodEmpresa & "],"
            lSQL = lSQL & "%" & mCompetencia & ","
            lSQL = lSQL & "%" & mNroFilial & ","
            lSQL = lSQL & "$[" & mcpfTrab & "],"
            lSQL = lSQL & "$[" & mnisTrab & "],"
            lSQL = lSQL & "%" & mCodPessoa & ","
            lSQL = lSQL & "$[" & mchvIdentificacao & "],"
            lSQL = lSQL & "$[" & mmatricula & "],"
            lSQL = lSQL & "%" & mESTipoCategoria & ","
            lSQL = lSQL & "%" & mESTipoVinculo & ","
            lSQL = lSQL & "$[" & mIndExportacao & "],"
            lSQL = lSQL & "$[" & mExportado & "],"
            lSQL = lSQL & "$[" & mEvento & "],"
            lSQL = lSQL & "$[" & midEvento & "],"
            lSQL = lSQL & "%" & mindRetificacao & ","
            lSQL = lSQL & "$[" & mnrRecibo & "],"
            lSQL = lSQL & "%" & mtpAmb & ","
            lSQL = lSQL & "%" & mprocEmi & ","
            lSQL = lSQL & "$[" & mverProc & "],"
            lSQL = lSQL & "%" & mtpInscricao & ","
            lSQL = lSQL & "$[" & mnrInscricao & "],"
            lSQL = lSQL & "$[" & mnomeTrab & "],"

            lSQL = lSQL & "$[" & mcpfBenef & "],"
            lSQL = lSQL & "$[" & mnmBenefic & "],"
            If Trim(mdtNascto) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtNascto & ","
            End If
            lSQL = lSQL & "$[" & mcodMunicipioNascto & "],"
            lSQL = lSQL & "$[" & mufNascto & "],"
            lSQL = lSQL & "$[" & mpaisNascto & "],"
            lSQL = lSQL & "$[" & mpaisNacionalidade & "],"
            lSQL = lSQL & "$[" & mnomeMae & "],"
            lSQL = lSQL & "$[" & mnomePai & "],"
            lSQL = lSQL & "$[" & mtpLogradouroEndBR & "],"
            lSQL = lSQL & "$[" & mdescLogradouroEndBR & "],"
            lSQL = lSQL & "$[" & mnrLogradouroEndBR & "],"
            lSQL = lSQL & "$[" & mcomplementoEndBR & "],"
            lSQL = lSQL & "$[" & mbairroEndBR & "],"
            lSQL = lSQL & "$[" & mcepEndBR & "],"
            lSQL = lSQL & "$[" & mcodMunicipioEndBR & "],"
            lSQL = lSQL & "$[" & mufEndBR & "],"
            lSQL = lSQL & "$[" & mpaisResidenciaEndExt & "],"
            lSQL = lSQL & "$[" & mdescLogradouroEndExt & "],"
            lSQL = lSQL & "$[" & mnrLogradouroEndExt & "],"
            lSQL = lSQL & "$[" & mcomplementoEndExt & "],"
            lSQL = lSQL & "$[" & mbairroEndExt & "],"
            lSQL = lSQL & "$[" & mnomeCidadeEndExt & "],"
            lSQL = lSQL & "$[" & mcodPostalEndExt & "],"
            lSQL = lSQL & "%" & mtpPlanRP & ","
            lSQL = lSQL & "$[" & mtpBenef & "],"
            lSQL = lSQL & "$[" & mnrBenef & "],"

            lSQL = lSQL & "$[" & mtpBenefIni & "],"
            lSQL = lSQL & "$[" & mnrBenefIni & "],"
            If Trim(mdtBenefIni) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtBenefIni & ","
            End If
            ' Each value carries the marker this class uses for its type, and CR_Traduz receives
            ' the string with these markers in place. The prefixes are # for Double, % for whole
            ' numbers, @ for dates, and $[ ] for text.
            lSQL = lSQL & "#" & mvrBenefIni & ","
            lSQL = lSQL & "$[" & midQuotaIni & "],"
            lSQL = lSQL & "$[" & mcpfInstIni & "],"

            lSQL = lSQL & "$[" & mtpBenefAlt & "],"
            lSQL = lSQL & "$[" & mnrBenefAlt & "],"
            If Trim(mdtIniBenefAlt) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtIniBenefAlt & ","
            End If
            lSQL = lSQL & "#" & mvrBenefAlt & ","
            lSQL = lSQL & "$[" & midQuotaAlt & "],"
            lSQL = lSQL & "$[" & mcpfInstAlt & "],"

            lSQL = lSQL & "$[" & mtpBenefFim & "],"
            lSQL = lSQL & "$[" & mnrBenefFim & "],"
            If Trim(mdtBenefFim) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtBenefFim & ","
            End If
            lSQL = lSQL & "$[" & mmtvFim & "],"

            lSQL = lSQL & "$[" & mnrReciboRetorno & "])"

        Else ' Modo Alterar

            ' The seven key columns are never in the SET list: DataGeracao, HoraGeracao,
            ' CodEmpresa, Competencia, chvIdentificacao, tpBenef and nrBenef. They only identify
            ' the row, so a key cannot change through this UPDATE. NroFilial is updated here
            ' because it is not part of this key.
            lSQL = "UPDATE " & "ESO_S2400_BENEF_PREVID" & " SET "
            lSQL = lSQL & "NroFilial = %" & mNroFilial & ","
            lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
            lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
            lSQL = lSQL & "CodPessoa = %" & mCodPessoa & ","
            lSQL = lSQL & "matricula =$[" & mmatricula & "],"
            lSQL = lSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            lSQL = lSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lSQL = lSQL & "Exportado =$[" & mExportado & "],"
            lSQL = lSQL & "Evento =$[" & mEvento & "],"
            lSQL = lSQL & "idEvento =$[" & midEvento & "],"
            lSQL = lSQL & "indRetificacao = %" & mindRetificacao & ","
            lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
            lSQL = lSQL & "tpAmb = %" & mtpAmb & ","
            lSQL = lSQL & "procEmi = %" & mprocEmi & ","
            lSQL = lSQL & "verProc =$[" & mverProc & "],"
            lSQL = lSQL & "tpInscricao = %" & mtpInscricao & ","
            lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"

            lSQL = lSQL & "cpfBenef =$[" & mcpfBenef & "],"
            lSQL = lSQL & "nmBenefic =$[" & mnmBenefic & "],"
            ' On update, any value that IsDate6 does not accept is written as NULL. On insert,
            ' only a blank value becomes NULL. So the same non-date value can be stored by one
            ' path and nulled by the other.
            If Not VB6Methods.IsDate6(mdtNascto) Then
                lSQL = lSQL & "dtNascto = NULL,"
            Else
                lSQL = lSQL & "dtNascto = @" & mdtNascto & ","
            End If
            lSQL = lSQL & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
            lSQL = lSQL & "ufNascto =$[" & mufNascto & "],"
            lSQL = lSQL & "paisNascto =$[" & mpaisNascto & "],"
            lSQL = lSQL & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
            lSQL = lSQL & "nomeMae =$[" & mnomeMae & "],"
            lSQL = lSQL & "nomePai =$[" & mnomePai & "],"
            lSQL = lSQL & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
            lSQL = lSQL & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
            lSQL = lSQL & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
            lSQL = lSQL & "complementoEndBR =$[" & mcomplementoEndBR & "],"
            lSQL = lSQL & "bairroEndBR =$[" & mbairroEndBR & "],"
            lSQL = lSQL & "cepEndBR =$[" & mcepEndBR & "],"
            lSQL = lSQL & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
            lSQL = lSQL & "ufEndBR =$[" & mufEndBR & "],"
            lSQL = lSQL & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
            lSQL = lSQL & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
            lSQL = lSQL & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
            lSQL = lSQL & "complementoEndExt =$[" & mcomplementoEndExt & "],"
            lSQL = lSQL & "bairroEndExt =$[" & mbairroEndExt & "],"
            lSQL = lSQL & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
            lSQL = lSQL & "codPostalEndExt =$[" & mcodPostalEndExt & "],"
            lSQL = lSQL & "tpPlanRP = %" & mtpPlanRP & ","
            lSQL = lSQL & "tpBenefIni =$[" & mtpBenefIni & "],"
            lSQL = lSQL & "nrBenefIni =$[" & mnrBenefIni & "],"
            If Not VB6Methods.IsDate6(mdtBenefIni) Then
                lSQL = lSQL & "dtBenefIni = NULL,"
            Else
                lSQL = lSQL & "dtBenefIni = @" & mdtBenefIni & ","
            End If
            lSQL = lSQL & "vrBenefIni = #" & mvrBenefIni & ","
            lSQL = lSQL & "idQuotaIni =$[" & midQuotaIni & "],"
            lSQL = lSQL & "cpfInstIni =$[" & mcpfInstIni & "],"
            lSQL = lSQL & "tpBenefAlt =$[" & mtpBenefAlt & "],"
            lSQL = lSQL & "nrBenefAlt =$[" & mnrBenefAlt & "],"
            If Not VB6Methods.IsDate6(mdtIniBenefAlt) Then
                lSQL = lSQL & "dtIniBenefAlt = NULL,"
            Else
                lSQL = lSQL & "dtIniBenefAlt = @" & mdtIniBenefAlt & ","
            End If
            lSQL = lSQL & "vrBenefAlt = #" & mvrBenefAlt & ","
            lSQL = lSQL & "idQuotaAlt =$[" & midQuotaAlt & "],"
            lSQL = lSQL & "cpfInstAlt =$[" & mcpfInstAlt & "],"

            lSQL = lSQL & "tpBenefFim =$[" & mtpBenefFim & "],"
            lSQL = lSQL & "nrBenefFim =$[" & mnrBenefFim & "],"
            If Not VB6Methods.IsDate6(mdtBenefFim) Then
                lSQL = lSQL & "dtBenefFim = NULL,"
            Else
                lSQL = lSQL & "dtBenefFim = @" & mdtBenefFim & ","
            End If
            lSQL = lSQL & "mtvFim =$[" & mmtvFim & "],"

            lSQL = lSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            ' The UPDATE matches on the same seven key columns as BuscaChave. If the row was
            ' removed after BuscaChave ran, the statement changes nothing and mRetorno is still
            ' set to 0.
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = " & "@" & mDataGeracao
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND Competencia = %" & mCompetencia
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
            lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"

        End If
        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                lAcao = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Salva_Exit:
        Exit Sub


Salva_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' When CR_ExibeErros returns 4, the statement is rebuilt from Salva_MontaSQL with the same
        ' lModo and run again. Any other answer ends with mRetorno 2.
        If lAcao = 4 Then
            Resume Salva_MontaSQL
        End If
        mRetorno = 2

        Resume Salva_Exit

    End Sub

    ''' <summary>
    ''' This copies the current recordset row into the fields. A NULL text or date column becomes
    ''' "", and a NULL numeric column becomes 0, so a stored NULL and a stored zero read the same.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo sMoveDados_Error

        Dim lAcao As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' The date fields are Object, so they can hold "" for a NULL column. Salva later
            ' writes that "" back as NULL.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsDBNull(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsDBNull(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        If IsDBNull(mDset.Fields("cpfBenef").Value) Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset.Fields("cpfBenef").Value
        End If
        If IsDBNull(mDset.Fields("nmBenefic").Value) Then
            mnmBenefic = ""
        Else
            mnmBenefic = mDset.Fields("nmBenefic").Value
        End If
        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If
        If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
            mcodMunicipioNascto = ""
        Else
            mcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If
        If IsDBNull(mDset.Fields("ufNascto").Value) Then
            mufNascto = ""
        Else
            mufNascto = mDset.Fields("ufNascto").Value
        End If
        If IsDBNull(mDset.Fields("paisNascto").Value) Then
            mpaisNascto = ""
        Else
            mpaisNascto = mDset.Fields("paisNascto").Value
        End If
        If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If
        ' ADO looks up field names without regard to case, so "NomeMae" reads the column that
        ' Salva writes as nomeMae.
        If IsDBNull(mDset.Fields("NomeMae").Value) Then
            mnomeMae = ""
        Else
            mnomeMae = mDset.Fields("NomeMae").Value
        End If
        If IsDBNull(mDset.Fields("nomePai").Value) Then
            mnomePai = ""
        Else
            mnomePai = mDset.Fields("nomePai").Value
        End If
        If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            mtpLogradouroEndBR = ""
        Else
            mtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If
        If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If
        If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
            mnrLogradouroEndBR = ""
        Else
            mnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If
        If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If
        If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If
        If IsDBNull(mDset.Fields("cepEndBR").Value) Then
            mcepEndBR = ""
        Else
            mcepEndBR = mDset.Fields("cepEndBR").Value
        End If
        If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If
        If IsDBNull(mDset.Fields("ufEndBR").Value) Then
            mufEndBR = ""
        Else
            mufEndBR = mDset.Fields("ufEndBR").Value
        End If
        If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If
        If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If
        If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If
        If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If
        If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If
        If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If
        If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
            mcodPostalEndExt = ""
        Else
            mcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If
        If IsDBNull(mDset.Fields("tpPlanRP").Value) Then
            mtpPlanRP = 0
        Else
            mtpPlanRP = mDset.Fields("tpPlanRP").Value
        End If
        If IsDBNull(mDset.Fields("tpBenef").Value) Then
            mtpBenef = ""
        Else
            mtpBenef = mDset.Fields("tpBenef").Value
        End If
        If IsDBNull(mDset.Fields("nrBenef").Value) Then
            mnrBenef = ""
        Else
            mnrBenef = mDset.Fields("nrBenef").Value
        End If

        If IsDBNull(mDset.Fields("tpBenefIni").Value) Then
            mtpBenefIni = ""
        Else
            mtpBenefIni = mDset.Fields("tpBenefIni").Value
        End If
        If IsDBNull(mDset.Fields("nrBenefIni").Value) Then
            mnrBenefIni = ""
        Else
            mnrBenefIni = mDset.Fields("nrBenefIni").Value
        End If
        If IsDBNull(mDset.Fields("dtBenefIni").Value) Then
            mdtBenefIni = ""
        Else
            mdtBenefIni = mDset.Fields("dtBenefIni").Value
        End If
        If IsDBNull(mDset.Fields("vrBenefIni").Value) Then
            mvrBenefIni = 0
        Else
            ' The money value goes through oLib.CR_fFormataValor instead of being copied as read.
            ' vrBenefAlt is handled the same way.
            mvrBenefIni = oLib.CR_fFormataValor(mDset.Fields("vrBenefIni").Value)
        End If
        If IsDBNull(mDset.Fields("idQuotaIni").Value) Then
            midQuotaIni = ""
        Else
            midQuotaIni = mDset.Fields("idQuotaIni").Value
        End If
        If IsDBNull(mDset.Fields("cpfInstIni").Value) Then
            mcpfInstIni = ""
        Else
            mcpfInstIni = mDset.Fields("cpfInstIni").Value
        End If

        If IsDBNull(mDset.Fields("tpBenefAlt").Value) Then
            mtpBenefAlt = ""
        Else
            mtpBenefAlt = mDset.Fields("tpBenefAlt").Value
        End If
        If IsDBNull(mDset.Fields("nrBenefAlt").Value) Then
            mnrBenefAlt = ""
        Else
            mnrBenefAlt = mDset.Fields("nrBenefAlt").Value
        End If
        If IsDBNull(mDset.Fields("dtIniBenefAlt").Value) Then
            mdtIniBenefAlt = ""
        Else
            mdtIniBenefAlt = mDset.Fields("dtIniBenefAlt").Value
        End If
        If IsDBNull(mDset.Fields("vrBenefAlt").Value) Then
            mvrBenefAlt = 0
        Else
            mvrBenefAlt = oLib.CR_fFormataValor(mDset.Fields("vrBenefAlt").Value)
        End If
        If IsDBNull(mDset.Fields("idQuotaAlt").Value) Then
            midQuotaAlt = ""
        Else
            midQuotaAlt = mDset.Fields("idQuotaAlt").Value
        End If
        If IsDBNull(mDset.Fields("cpfInstAlt").Value) Then
            mcpfInstAlt = ""
        Else
            mcpfInstAlt = mDset.Fields("cpfInstAlt").Value
        End If
        If IsDBNull(mDset.Fields("tpBenefFim").Value) Then
            mtpBenefFim = ""
        Else
            mtpBenefFim = mDset.Fields("tpBenefFim").Value
        End If
        If IsDBNull(mDset.Fields("nrBenefFim").Value) Then
            mnrBenefFim = ""
        Else
            mnrBenefFim = mDset.Fields("nrBenefFim").Value
        End If
        If IsDBNull(mDset.Fields("dtBenefFim").Value) Then
            mdtBenefFim = ""
        Else
            mdtBenefFim = mDset.Fields("dtBenefFim").Value
        End If
        If IsDBNull(mDset.Fields("mtvFim").Value) Then
            mmtvFim = ""
        Else
            mmtvFim = mDset.Fields("mtvFim").Value
        End If
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        ' 0 is reached only when every column was read without error.
        mRetorno = 0

        Exit Sub


' An error here stops the copy partway. Fields read before the failing column hold the new row,
' and the rest still hold the previous one, with mRetorno set to 2.
sMoveDados_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' This deletes rows of the current generation that were not transmitted. It targets one
    ''' beneficiary when chvIdentificacao is set, or the whole generation when it is empty. mRetorno
    ''' is 0 after the delete and 2 on failure.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Error

        Dim lSQL As String

        Dim lAcao As Short

        lSQL = "DELETE FROM " & "ESO_S2400_BENEF_PREVID"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = " & "@" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND Competencia = %" & mCompetencia
        'Para excluir somente retificações não transmitidas (Não excluir registro de Vinculo Origem do Evento de Alteração)
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' With an empty chvIdentificacao, the beneficiary conditions are dropped. Every
        ' untransmitted row of that generation date, time, company and competence is then deleted,
        ' not just one beneficiary.
        If mchvIdentificacao <> "" Then
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND tpBenef =$[" & mtpBenef & "]"
            lSQL = lSQL & " AND nrBenef =$[" & mnrBenef & "]"
        End If
        With oSQL
            If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                lAcao = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub


Exclui_Error:
        lAcao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' This advances the set opened by MontaSet and loads the next row. mRetorno becomes 1 at the
    ''' end of the set, or when no set was ever opened.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, no error here raises to the caller. sMoveDados reports its own errors
        ' through mRetorno 2.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            ' The properties change only when a further row exists. At the end of the set they
            ' still hold the last row read.
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ' ATENÇÃO: O procedimento a seguir é necessário para o Designer de Classes
    ' Pode ser modificado usando o Designer de Classes.
    ' Não o modifique usando o editor de códigos.
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        ' These lines only drop the references. The connection is never closed here, so the caller
        ' that supplied it stays responsible for closing it.
        mDset = Nothing
        mCnx = Nothing
    End Sub

    'NOTA: Esses procedimentos são exigidos pelo Designer de Classes
    'Pode ser modificado usando o Designer de Classes.
    'Não o modifique usando o editor de códigos.
    Public Sub New()
        ' Text fields start as "", so a new object already meets the "" test in Exclui and builds
        ' empty literals in Salva. The date fields are left as Nothing, which Salva's insert
        ' treats as blank and writes as NULL.
        MyBase.New()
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

        mcpfBenef = ""
        mnmBenefic = ""
        mcodMunicipioNascto = ""
        mufNascto = ""
        mpaisNascto = ""
        mpaisNacionalidade = ""
        mnomeMae = ""
        mnomePai = ""
        mtpLogradouroEndBR = ""
        mdescLogradouroEndBR = ""
        mnrLogradouroEndBR = ""
        mcomplementoEndBR = ""
        mbairroEndBR = ""
        mcepEndBR = ""
        mcodMunicipioEndBR = ""
        mufEndBR = ""
        mpaisResidenciaEndExt = ""
        mdescLogradouroEndExt = ""
        mnrLogradouroEndExt = ""
        mcomplementoEndExt = ""
        mbairroEndExt = ""
        mnomeCidadeEndExt = ""
        mcodPostalEndExt = ""
        mtpBenef = ""
        mnrBenef = ""
        mtpBenefIni = ""
        mnrBenefIni = ""
        midQuotaIni = ""
        mcpfInstIni = ""
        mtpBenefAlt = ""
        mnrBenefAlt = ""
        midQuotaAlt = ""
        mcpfInstAlt = ""
        mtpBenefFim = ""
        mnrBenefFim = ""
        mmtvFim = ""
        mnrReciboRetorno = ""
        ' This is kept for the class designer and does nothing. Initial values are all set above.
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Disposing runs Class_Terminate_VB6, which releases the recordset and connection references.
    ''' The finalizer is then suppressed.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(False)
        System.GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
