' Maps one row of table ESO_S1050_TAB_HORARIO to a set of properties and reads and writes that row
' through an ADODB connection supplied by the caller. The caller sets BDConexao and BDClasse,
' fills the six key properties (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, codJornada,
' Operacao), then either reads with MontaSet or MontaSetID followed by LeProximo, or calls
' BuscaChave before Salva, which inserts or updates depending on whether that key was found.
' SalvaDireto inserts without any existence check; for database classes 1 and 2 it collects
' statements in SqlDr and sends them in groups of 40, and pModo 9 sends whatever is left. Every
' SQL string is written in a placeholder notation and handed to oSQL.CR_Traduz, and only its
' CR_SQLGerado output is executed. Errors are reported through oErr.CR_ExibeErros, and Retorno
' reports 0 for success, 1 for no row and 2 for failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class o77ESOS1050Horario
    Implements IDisposable

    Private Const ctObj As String = "o77ESOS1050Horario"

    ''' <summary>
    ''' Result of the last existence lookup: True when a row with the full six-column key existed.
    ''' Salva reads it to choose between insert and update, and MontaSetID also writes it.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave finished its query without error, or after MontaSetID found a
    ''' row. While it is False, Salva stops with error 1024. A save does not reset it, so one lookup
    ''' allows repeated Salva calls that all use the same mChaveExiste answer.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Connection received through BDConexao. The query methods stop with error 1002 while it is
    ''' Nothing. This class never opens or closes it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Result set opened by MontaSet or MontaSetID, advanced by LeProximo and read by sMoveDados.
    ''' BuscaRegHistorico replaces it with its own result and then sets it to Nothing.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Status behind Retorno: 0 means success, 1 means no row or end of set, 2 means error.
    ''' BuscaChave and BuscaChaveHistorico never write it, so after those calls it still holds
    ''' whatever an earlier call left.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet selects every row of the generation date, time, company and branch
    ''' instead of one codJornada/Operacao. The BDConexao setter turns it on, so a single-row read
    ''' needs TotalSet(False) after BDConexao.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' Database class from BDClasse. The value -1 means not yet set and makes the query methods
    ''' stop with error 1020. Classes 1 and 2 switch SalvaDireto to batched execution, and class 1
    ''' also wraps each batch in Begin ... End;.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Declared as Object so it can hold either the value read from the DataGeracao column or an
    ''' empty string when that column is DBNull. It is placed after @ in every WHERE clause, and
    ''' INSERT writes NULL when it is blank.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcodJornada As String = ""
    Private mOperacao As String = ""
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mdtIniValidade As Object
    Private mdtFimValidade As Object
    Private mdescJornada As String = ""
    Private mCodHorario As String = ""
    Private mdescHorario As String = ""
    Private mhoraEntrada As String = ""
    Private mhoraSaida As String = ""
    ''' <summary>
    ''' A Short field, like every tp/dur field here. A database value above 32767 raises an overflow
    ''' in sMoveDados, and that error ends the load with Retorno 2.
    ''' </summary>
    Private mdurIntervalo As Short
    Private minicioIntervalo As String = ""
    Private mterminoIntervalo As String = ""
    Private mnroRecibo As String = ""
    Private mdtIniNovaValidadeAlt As Object
    Private mdtFimNovaValidadeAlt As Object
    Private mChaveAlteracao As String = ""
    Private mperHorFlexivel As String = ""
    Private mdurJornada As Short

    ''' <summary>
    ''' Type of the main interval. Salva writes it in both the INSERT and the UPDATE, and sMoveDados
    ''' reads it back.
    ''' </summary>
    Private mtpIntervalo As Short
    Private mtpIntervaloAd1 As Short
    Private mdurIntervaloAd1 As Short
    Private minicioIntervaloAd1 As String = ""
    Private mterminoIntervaloAd1 As String = ""

    Private mtpIntervaloAd2 As Short
    Private mdurIntervaloAd2 As Short
    Private minicioIntervaloAd2 As String = ""
    Private mterminoIntervaloAd2 As String = ""

    Private mtpIntervaloAd3 As Short
    Private mdurIntervaloAd3 As Short
    Private minicioIntervaloAd3 As String = ""
    Private mterminoIntervaloAd3 As String = ""

    Private mtpIntervaloAd4 As Short
    Private mdurIntervaloAd4 As Short
    Private minicioIntervaloAd4 As String = ""
    Private mterminoIntervaloAd4 As String = ""

    Private mtpIntervaloAd5 As Short
    Private mdurIntervaloAd5 As Short
    Private minicioIntervaloAd5 As String = ""
    Private mterminoIntervaloAd5 As String = ""

    Private mtpIntervaloAd6 As Short
    Private mdurIntervaloAd6 As Short
    Private minicioIntervaloAd6 As String = ""
    Private mterminoIntervaloAd6 As String = ""

    Private mtpIntervaloAd7 As Short
    Private mdurIntervaloAd7 As Short
    Private minicioIntervaloAd7 As String = ""
    Private mterminoIntervaloAd7 As String = ""

    Private mtpIntervaloAd8 As Short
    Private mdurIntervaloAd8 As Short
    Private minicioIntervaloAd8 As String = ""
    Private mterminoIntervaloAd8 As String = ""


    ''' <summary>
    ''' Number of statements appended to SqlDr since the last batch was sent. SalvaDireto sends the
    ''' batch when this reaches 40 and then resets it to 0.
    ''' </summary>
    Private mControleQuebra As Integer
    ''' <summary>
    ''' Batch text that SalvaDireto builds for database classes 1 and 2: translated INSERT
    ''' statements, each followed by a semicolon, starting with Begin for class 1. BDConexao clears
    ''' it and BDClasse(1) writes the prefix, so BDClasse must be set after BDConexao or the prefix
    ''' is lost.
    ''' </summary>
    Private SqlDr As String = ""
    ''' <summary>
    ''' Key of the row found by BuscaChaveHistorico, kept apart from the current key so that
    ''' BuscaRegHistorico can load that row later. All six fields are reset to empty or 0 before
    ''' each lookup result is read, so a lookup with no match leaves an empty key behind.
    ''' </summary>
    Private HmDataGeracao As String = ""
    Private HmHoraGeracao As String = ""
    Private HmCodEmpresa As String = ""
    Private HmNroFilial As Integer
    Private HmcodJornada As String = ""
    Private HmOperacao As String = ""

    ' Propriedade: Disponibiliza os campos da tabela
    Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Branch number, part of the key and written after the % numeric prefix. A value of 0 makes
    ''' Exclui ignore branch and codJornada and delete across all branches of the generation.
    ''' </summary>
    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    ''' <summary>
    ''' Jornada code, part of the key. MontaSet in full-set mode orders by it, and
    ''' BuscaChaveHistorico matches on it without using the generation date or time.
    ''' </summary>
    Property codJornada() As String
        Get
            codJornada = mcodJornada
        End Get
        Set(ByVal Value As String)
            mcodJornada = Value
        End Set
    End Property

    ''' <summary>
    ''' Last column of the six-column key. BuscaChaveHistorico only considers rows whose Operacao is
    ''' I, and Exclui does not filter on it.
    ''' </summary>
    Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
        End Set
    End Property

    Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property


    ''' <summary>
    ''' Export status. Exclui only deletes rows where this is NULL or is neither S nor E, and
    ''' BuscaChaveHistorico only looks at rows marked S.
    ''' </summary>
    Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property

    ''' <summary>
    ''' The only filter used by MontaSetID. MontaSet also filters on it when gAbrirSomenteEvento is
    ''' set and this value is not empty.
    ''' </summary>
    Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' BuscaChaveHistorico compares this with gTipoAmbAtualeSocial, so it only finds history rows
    ''' recorded for the current environment value.
    ''' </summary>
    Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Property dtIniValidade() As Object
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As Object)
            mdtIniValidade = Value
            ' A value that is just - after trimming, such as " - ", is stored as an empty string;
            ' any other value is kept exactly as given, untrimmed. Trim is called late-bound on
            ' the stored Object, which Option Strict Off allows.
            If mdtIniValidade.Trim = "-" Then mdtIniValidade = ""
        End Set
    End Property

    Property dtFimValidade() As Object
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As Object)
            mdtFimValidade = Value
            ' Same mapping of - to an empty string as dtIniValidade. sMoveDados applies the same
            ' mapping when it reads the column.
            If mdtFimValidade.Trim = "-" Then mdtFimValidade = ""
        End Set
    End Property

    Property descJornada() As String
        Get
            descJornada = mdescJornada
        End Get
        Set(ByVal Value As String)
            mdescJornada = Value
        End Set
    End Property

    Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
        End Set
    End Property

    Property descHorario() As String
        Get
            descHorario = mdescHorario
        End Get
        Set(ByVal Value As String)
            mdescHorario = Value
        End Set
    End Property

    Property horaEntrada() As String
        Get
            horaEntrada = mhoraEntrada
        End Get
        Set(ByVal Value As String)
            mhoraEntrada = Value
        End Set
    End Property

    Property horaSaida() As String
        Get
            horaSaida = mhoraSaida
        End Get
        Set(ByVal Value As String)
            mhoraSaida = Value
        End Set
    End Property

    Property durJornada() As Short
        Get
            durJornada = mdurJornada
        End Get
        Set(ByVal Value As Short)
            mdurJornada = Value
        End Set
    End Property

    Property tpIntervalo() As Short
        Get
            tpIntervalo = mtpIntervalo
        End Get
        Set(ByVal Value As Short)
            mtpIntervalo = Value
        End Set
    End Property

    Property durIntervalo() As Short
        Get
            durIntervalo = mdurIntervalo
        End Get
        Set(ByVal Value As Short)
            mdurIntervalo = Value
        End Set
    End Property

    Property InicioIntervalo() As String
        Get
            InicioIntervalo = minicioIntervalo
        End Get
        Set(ByVal Value As String)
            minicioIntervalo = Value
        End Set
    End Property

    Property terminoIntervalo() As String
        Get
            terminoIntervalo = mterminoIntervalo
        End Get
        Set(ByVal Value As String)
            mterminoIntervalo = Value
        End Set
    End Property
    Property dtIniNovaValidadeAlt() As Object
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtIniNovaValidadeAlt = Value
            ' Same mapping of - to an empty string for the start of the new validity. INSERT and
            ' UPDATE then write the empty string between $[ and ].
            If mdtIniNovaValidadeAlt.Trim = "-" Then mdtIniNovaValidadeAlt = ""
        End Set
    End Property

    Property dtFimNovaValidadeAlt() As Object
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtFimNovaValidadeAlt = Value
            ' Same mapping of - to an empty string for the end of the new validity, matching what
            ' sMoveDados does on read.
            If mdtFimNovaValidadeAlt.Trim = "-" Then mdtFimNovaValidadeAlt = ""
        End Set
    End Property
    Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    Property perHorFlexivel() As String
        Get
            perHorFlexivel = mperHorFlexivel
        End Get
        Set(ByVal Value As String)
            mperHorFlexivel = Value
        End Set
    End Property

    ''' <summary>
    ''' Receipt number. BuscaChaveHistorico only accepts rows where it is not NULL and, for database
    ''' classes other than 1, also not the literal @@.
    ''' </summary>
    Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' First of eight additional interval slots, Ad1 to Ad8, each with a type, duration, start and
    ''' end. Both INSERTs and the UPDATE always write all eight slots, and sMoveDados reads them all
    ''' back, so unused slots are stored as 0 or an empty string.
    ''' </summary>
    Property tpIntervaloAd1() As Short
        Get
            tpIntervaloAd1 = mtpIntervaloAd1
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd1 = Value
        End Set
    End Property

    Property durIntervaloAd1() As Short
        Get
            durIntervaloAd1 = mdurIntervaloAd1
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd1 = Value
        End Set
    End Property

    Property inicioIntervaloAd1() As String
        Get
            inicioIntervaloAd1 = minicioIntervaloAd1
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd1 = Value
        End Set
    End Property

    Property terminoIntervaloAd1() As String
        Get
            terminoIntervaloAd1 = mterminoIntervaloAd1
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd1 = Value
        End Set
    End Property


    Property tpIntervaloAd2() As Short
        Get
            tpIntervaloAd2 = mtpIntervaloAd2
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd2 = Value
        End Set
    End Property

    Property durIntervaloAd2() As Short
        Get
            durIntervaloAd2 = mdurIntervaloAd2
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd2 = Value
        End Set
    End Property

    Property inicioIntervaloAd2() As String
        Get
            inicioIntervaloAd2 = minicioIntervaloAd2
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd2 = Value
        End Set
    End Property

    Property terminoIntervaloAd2() As String
        Get
            terminoIntervaloAd2 = mterminoIntervaloAd2
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd2 = Value
        End Set
    End Property


    Property tpIntervaloAd3() As Short
        Get
            tpIntervaloAd3 = mtpIntervaloAd3
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd3 = Value
        End Set
    End Property

    Property durIntervaloAd3() As Short
        Get
            durIntervaloAd3 = mdurIntervaloAd3
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd3 = Value
        End Set
    End Property

    Property inicioIntervaloAd3() As String
        Get
            inicioIntervaloAd3 = minicioIntervaloAd3
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd3 = Value
        End Set
    End Property

    Property terminoIntervaloAd3() As String
        Get
            terminoIntervaloAd3 = mterminoIntervaloAd3
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd3 = Value
        End Set
    End Property

    Property tpIntervaloAd4() As Short
        Get
            tpIntervaloAd4 = mtpIntervaloAd4
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd4 = Value
        End Set
    End Property

    Property durIntervaloAd4() As Short
        Get
            durIntervaloAd4 = mdurIntervaloAd4
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd4 = Value
        End Set
    End Property

    Property inicioIntervaloAd4() As String
        Get
            inicioIntervaloAd4 = minicioIntervaloAd4
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd4 = Value
        End Set
    End Property

    Property terminoIntervaloAd4() As String
        Get
            terminoIntervaloAd4 = mterminoIntervaloAd4
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd4 = Value
        End Set
    End Property

    Property tpIntervaloAd5() As Short
        Get
            tpIntervaloAd5 = mtpIntervaloAd5
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd5 = Value
        End Set
    End Property

    Property durIntervaloAd5() As Short
        Get
            durIntervaloAd5 = mdurIntervaloAd5
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd5 = Value
        End Set
    End Property

    Property inicioIntervaloAd5() As String
        Get
            inicioIntervaloAd5 = minicioIntervaloAd5
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd5 = Value
        End Set
    End Property

    Property terminoIntervaloAd5() As String
        Get
            terminoIntervaloAd5 = mterminoIntervaloAd5
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd5 = Value
        End Set
    End Property

    Property tpIntervaloAd6() As Short
        Get
            tpIntervaloAd6 = mtpIntervaloAd6
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd6 = Value
        End Set
    End Property

    Property durIntervaloAd6() As Short
        Get
            durIntervaloAd6 = mdurIntervaloAd6
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd6 = Value
        End Set
    End Property

    Property inicioIntervaloAd6() As String
        Get
            inicioIntervaloAd6 = minicioIntervaloAd6
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd6 = Value
        End Set
    End Property

    Property terminoIntervaloAd6() As String
        Get
            terminoIntervaloAd6 = mterminoIntervaloAd6
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd6 = Value
        End Set
    End Property

    Property tpIntervaloAd7() As Short
        Get
            tpIntervaloAd7 = mtpIntervaloAd7
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd7 = Value
        End Set
    End Property

    Property durIntervaloAd7() As Short
        Get
            durIntervaloAd7 = mdurIntervaloAd7
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd7 = Value
        End Set
    End Property

    Property inicioIntervaloAd7() As String
        Get
            inicioIntervaloAd7 = minicioIntervaloAd7
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd7 = Value
        End Set
    End Property

    Property terminoIntervaloAd7() As String
        Get
            terminoIntervaloAd7 = mterminoIntervaloAd7
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd7 = Value
        End Set
    End Property

    Property tpIntervaloAd8() As Short
        Get
            tpIntervaloAd8 = mtpIntervaloAd8
        End Get
        Set(ByVal Value As Short)
            mtpIntervaloAd8 = Value
        End Set
    End Property

    Property durIntervaloAd8() As Short
        Get
            durIntervaloAd8 = mdurIntervaloAd8
        End Get
        Set(ByVal Value As Short)
            mdurIntervaloAd8 = Value
        End Set
    End Property

    Property inicioIntervaloAd8() As String
        Get
            inicioIntervaloAd8 = minicioIntervaloAd8
        End Get
        Set(ByVal Value As String)
            minicioIntervaloAd8 = Value
        End Set
    End Property

    Property terminoIntervaloAd8() As String
        Get
            terminoIntervaloAd8 = mterminoIntervaloAd8
        End Get
        Set(ByVal Value As String)
            mterminoIntervaloAd8 = Value
        End Set
    End Property

    ' Propriedade: Informa a conexao corrente
    Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            ' mCnx ends up referring to the caller's connection object given in Value, not to the
            ' Connection created on the line before.
            mCnx = Value
            ' Setting a connection also turns full-set mode back on and clears any pending
            ' SalvaDireto batch text and counter. Statements appended but not yet sent with
            ' SalvaDireto(9) are dropped without being executed.
            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
        Get
            BDConexao = mCnx
        End Get
    End Property

    ' Propriedade: Disponibiliza o codigo de retorno dos métodos
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    '   Propriedade: Informa que a montagem do conjunto sera feita para todas
    '                as chaves
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' Must be set after BDConexao, because that setter forces this flag back to True.
            mTotalSet = Value
        End Set
    End Property

    ' Propriedade: Informa a classe do banco de dados usada (Oracle, DB2, ... )
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
            ' For class 1 the batch text starts as Begin, so that SalvaDireto can close it with
            ' End; before sending it. For other classes SqlDr is left as it was.
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    ' Propriedade: Informa como ordenar a montagem do conjunto
    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on the rows of the current generation date, time, company and branch and loads
    ''' the first row into the properties. With TotalSet False it narrows the filter to the current
    ''' codJornada and Operacao. Retorno becomes 0 with the first row loaded, 1 when nothing
    ''' matched, and 2 on any failure. LeProximo then walks the remaining rows.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Erro_MontaSet

        ' Monta Select
        Dim mSql As String = ""

        ' Both checks run before any SQL is built: a missing connection reports 1002 and a missing
        ' database class reports 1020, and each sets Retorno to 2.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Inicializa Obj. Dset
        mDset = Nothing
        ' This empty Recordset is only a placeholder; it is replaced by the set that Execute
        ' returns.
        mDset = New ADODB.Recordset

        ' Preenche Select 
        mSql = "SELECT * FROM ESO_S1050_TAB_HORARIO"

        ' Text values go between $[ and ], numbers after % and the date after @. That notation is
        ' handed to oSQL.CR_Traduz, and the text read from CR_SQLGerado is what gets executed.
        mSql = mSql & " WHERE "
        mSql = mSql & " DataGeracao = @" & mDataGeracao
        mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & mNroFilial

        ' The global gAbrirSomenteEvento limits this one call to the current idEvento and is
        ' cleared here, so the next MontaSet is unfiltered unless the flag is set again. When
        ' idEvento is empty the flag is neither used nor cleared.
        If gAbrirSomenteEvento And midEvento <> "" Then
            mSql = mSql & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' In single-row mode the six key columns must all match. In full-set mode the ordering by
        ' codJornada, then Operacao, is the order LeProximo follows.
        If Not mTotalSet Then
            mSql = mSql & " AND codJornada =$[" & mcodJornada & "]"
            mSql = mSql & " AND Operacao =$[" & mOperacao & "]"
        Else
            ' Modifica ordenacao
            mSql = mSql & " Order By codJornada ASC, Operacao ASC"
        End If

        ' When translation fails, error 1019 is shown with the translator's message and the
        ' generated text, and nothing is executed.
        If oSQL.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' On an empty result the properties keep their previous values; only Retorno changes, to
        ' 1.
        If mDset.EOF Then
            mRetorno = 1
        Else
            ' Recupera dados
            sMoveDados()
        End If

        Exit Sub

' Any runtime error raised in this method, including one from Execute, ends here with Retorno 2.
Erro_MontaSet:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ' Método: Determina se a PK existe. Se Sim, a estrutura da classe é
    '         carregada, caso contrario nao existe dado associado a
    '         chave, os dados da estrutura local nao sao inicializados
    '         Em caso de erro: 1.Grava log
    '                          2.Retorna .Falso.
    Public Function BuscaChave() As Boolean
        On Error GoTo Erro_BuscaChave

        Dim mRs As ADODB.Recordset
        Dim mSql As String = ""

        ' Both flags start False, so a failure at any point below leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        ' These early exits return False and do not set Retorno.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Consulta Se Existe A Chave
        mSql = "SELECT * FROM ESO_S1050_TAB_HORARIO"

        ' All six key columns must match, so this is an exact lookup of one row. Nothing is loaded
        ' into the properties; only mChaveExiste records the answer.
        mSql = mSql & " WHERE "
        mSql = mSql & " DataGeracao = @" & mDataGeracao
        mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & mNroFilial
        mSql = mSql & " AND codJornada =$[" & mcodJornada & "]"
        mSql = mSql & " AND Operacao =$[" & mOperacao & "]"

        If oSQL.CR_Traduz(mSql, False) Then
            mRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo Fim_BuscaChave
        End If

        ' mChaveExiste tells Salva what to do: True means Salva must update (any pModo except 1),
        ' and False means it must insert (pModo 1).
        If mRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after a completed query. On translation failure the GoTo skips this line,
        ' which leaves Salva blocked.
        mBuscaChave = True

Fim_BuscaChave:

        ' The lookup recordset is released on every path, including the error path that comes back
        ' through Resume.
        mRs = Nothing
        Exit Function

Erro_BuscaChave:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Fim_BuscaChave

    End Function

    ''' <summary>
    ''' Writes the current properties to the table, as an INSERT when pModo is 1 and as an UPDATE
    ''' otherwise, after checking that choice against the last BuscaChave. Example: if BuscaChave
    ''' found the key and pModo is 1, error 15 is shown and Retorno is 2. If BuscaChave found
    ''' nothing and pModo is 0, error 45 is shown instead. Retorno is 0 only after Execute returns.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Trata_Erro

        Dim mSql As String = ""
        Dim mModo As Short

        ' BuscaChave must have run successfully first; otherwise error 1024 is shown and Retorno
        ' is 2.
        If Not mBuscaChave Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' mModo 0 means update and 1 means insert. pModo only states what the caller intends, and
        ' it must agree with mChaveExiste or nothing is written.
        If mChaveExiste Then
            If (pModo = 1) Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                mModo = 0
            End If
        Else
            If (pModo = 1) Then
                mModo = 1
            Else
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If


' Retry point. When oErr.CR_ExibeErros returns 4 for a runtime error, control comes back here and
' the whole statement is rebuilt from the current field values and run again.
HRetry:

        ' Efetua As Validacoes

        If mModo = 1 Then

            ' The column list and the VALUES list must stay in the same order. A new column has to
            ' be added to both lists, to the UPDATE SET list, to SalvaDireto and to sMoveDados.
            mSql = "INSERT INTO ESO_S1050_TAB_HORARIO("
            mSql = mSql & "DataGeracao,"
            mSql = mSql & "HoraGeracao,"
            mSql = mSql & "CodEmpresa,"
            mSql = mSql & "NroFilial,"
            mSql = mSql & "codJornada,"
            mSql = mSql & "Operacao,"
            mSql = mSql & "IndExportacao,"
            mSql = mSql & "Exportado,"
            mSql = mSql & "Evento,"
            mSql = mSql & "versao,"
            mSql = mSql & "idEvento,"
            mSql = mSql & "tpAmb,"
            mSql = mSql & "procEmi,"
            mSql = mSql & "verProc,"
            mSql = mSql & "tpInscricao,"
            mSql = mSql & "nrInscricao,"
            mSql = mSql & "dtIniValidade,"
            mSql = mSql & "dtFimValidade,"
            mSql = mSql & "descJornada,"
            mSql = mSql & "CodHorario,"
            mSql = mSql & "descHorario,"
            mSql = mSql & "horaEntrada,"
            mSql = mSql & "horaSaida,"
            mSql = mSql & "durIntervalo,"
            mSql = mSql & "inicioIntervalo,"
            mSql = mSql & "terminoIntervalo,"
            mSql = mSql & "durJornada,"
            mSql = mSql & "perHorFlexivel,"

            mSql = mSql & "tpIntervalo,"
            mSql = mSql & "tpIntervaload1,"
            mSql = mSql & "durIntervaloAd1,"
            mSql = mSql & "inicioIntervaloAd1,"
            mSql = mSql & "terminoIntervaloAd1,"
            mSql = mSql & "tpIntervaloAd2,"
            mSql = mSql & "durIntervaloAd2,"
            mSql = mSql & "inicioIntervaloAd2,"
            mSql = mSql & "terminoIntervaloAd2,"
            mSql = mSql & "tpIntervaloAd3,"
            mSql = mSql & "durIntervaloAd3,"
            mSql = mSql & "inicioIntervaloAd3,"
            mSql = mSql & "terminoIntervaloAd3,"
            mSql = mSql & "tpIntervaloAd4,"
            mSql = mSql & "durIntervaloAd4,"
            mSql = mSql & "inicioIntervaloAd4,"
            mSql = mSql & "terminoIntervaloAd4,"
            mSql = mSql & "tpIntervaloAd5,"
            mSql = mSql & "durIntervaloAd5,"
            mSql = mSql & "inicioIntervaloAd5,"
            mSql = mSql & "terminoIntervaloAd5,"
            mSql = mSql & "tpIntervaloAd6,"
            mSql = mSql & "durIntervaloAd6,"
            mSql = mSql & "inicioIntervaloAd6,"
            mSql = mSql & "terminoIntervaloAd6,"
            mSql = mSql & "tpIntervaloAd7,"
            mSql = mSql & "durIntervaloAd7,"
            mSql = mSql & "inicioIntervaloAd7,"
            mSql = mSql & "terminoIntervaloAd7,"
            mSql = mSql & "tpIntervaloAd8,"
            mSql = mSql & "durIntervaloAd8,"
            mSql = mSql & "inicioIntervaloAd8,"
            mSql = mSql & "terminoIntervaloAd8,"

            mSql = mSql & "nroRecibo,"
            mSql = mSql & "dtIniNovaValidadeAlt,"
            mSql = mSql & "dtFimNovaValidadeAlt,"
            mSql = mSql & "ChaveAlteracao)"

            mSql = mSql & " VALUES ("

            ' A blank generation date is written as NULL. Any other value is placed after @, which
            ' is the same form the WHERE clauses use.
            If Trim(mDataGeracao) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & "@" & mDataGeracao & ","
            End If

            mSql = mSql & "$[" & mHoraGeracao & "],"
            mSql = mSql & "$[" & mCodEmpresa & "],"
            mSql = mSql & "%" & mNroFilial & ","
            mSql = mSql & "$[" & mcodJornada & "],"
            mSql = mSql & "$[" & mOperacao & "],"
            mSql = mSql & "$[" & mIndExportacao & "],"
            mSql = mSql & "$[" & mExportado & "],"
            mSql = mSql & "$[" & mEvento & "],"
            mSql = mSql & "$[" & mversao & "]," ' novo
            mSql = mSql & "$[" & midEvento & "]," ' novo
            mSql = mSql & "%" & mtpAmb & ","
            mSql = mSql & "%" & mprocEmi & ","
            mSql = mSql & "$[" & mverProc & "]," ' novo
            mSql = mSql & "%" & mtpInscricao & ","
            mSql = mSql & "$[" & mnrInscricao & "]," ' novo
            mSql = mSql & "$[" & mdtIniValidade & "]," ' novo
            mSql = mSql & "$[" & mdtFimValidade & "]," ' novo
            mSql = mSql & "$[" & mdescJornada & "],"
            mSql = mSql & "$[" & mCodHorario & "]," ' novo
            mSql = mSql & "$[" & mdescHorario & "],"
            mSql = mSql & "$[" & mhoraEntrada & "],"
            mSql = mSql & "$[" & mhoraSaida & "],"
            mSql = mSql & "%" & mdurIntervalo & ","
            mSql = mSql & "$[" & minicioIntervalo & "],"
            mSql = mSql & "$[" & mterminoIntervalo & "],"
            mSql = mSql & "%" & mdurJornada & ","
            mSql = mSql & "$[" & mperHorFlexivel & "],"

            mSql = mSql & "%" & mtpIntervalo & ","
            mSql = mSql & "%" & mtpIntervaloAd1 & ","
            mSql = mSql & "%" & mdurIntervaloAd1 & ","
            mSql = mSql & "$[" & minicioIntervaloAd1 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd1 & "],"
            mSql = mSql & "%" & mtpIntervaloAd2 & ","
            mSql = mSql & "%" & mdurIntervaloAd2 & ","
            mSql = mSql & "$[" & minicioIntervaloAd2 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd2 & "],"
            mSql = mSql & "%" & mtpIntervaloAd3 & ","
            mSql = mSql & "%" & mdurIntervaloAd3 & ","
            mSql = mSql & "$[" & minicioIntervaloAd3 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd3 & "],"
            mSql = mSql & "%" & mtpIntervaloAd4 & ","
            mSql = mSql & "%" & mdurIntervaloAd4 & ","
            mSql = mSql & "$[" & minicioIntervaloAd4 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd4 & "],"
            mSql = mSql & "%" & mtpIntervaloAd5 & ","
            mSql = mSql & "%" & mdurIntervaloAd5 & ","
            mSql = mSql & "$[" & minicioIntervaloAd5 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd5 & "],"
            mSql = mSql & "%" & mtpIntervaloAd6 & ","
            mSql = mSql & "%" & mdurIntervaloAd6 & ","
            mSql = mSql & "$[" & minicioIntervaloAd6 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd6 & "],"
            mSql = mSql & "%" & mtpIntervaloAd7 & ","
            mSql = mSql & "%" & mdurIntervaloAd7 & ","
            mSql = mSql & "$[" & minicioIntervaloAd7 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd7 & "],"
            mSql = mSql & "%" & mtpIntervaloAd8 & ","
            mSql = mSql & "%" & mdurIntervaloAd8 & ","
            mSql = mSql & "$[" & minicioIntervaloAd8 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd8 & "],"

            mSql = mSql & "$[" & mnroRecibo & "],"
            mSql = mSql & "$[" & mdtIniNovaValidadeAlt & "]," ' novo
            mSql = mSql & "$[" & mdtFimNovaValidadeAlt & "]," ' novo
            mSql = mSql & "$[" & mChaveAlteracao & "])" ' novo

        Else

            ' The six key columns are not in the SET list and appear only in the WHERE clause, so
            ' an update never moves a row to a different key.
            mSql = "UPDATE ESO_S1050_TAB_HORARIO SET "
            mSql = mSql & "IndExportacao =$[" & mIndExportacao & "],"
            mSql = mSql & "Exportado =$[" & mExportado & "],"
            mSql = mSql & "Evento =$[" & mEvento & "],"
            mSql = mSql & "versao =$[" & mversao & "]," ' novo
            mSql = mSql & "idEvento =$[" & midEvento & "]," ' novo
            mSql = mSql & "tpAmb = %" & mtpAmb & ","
            mSql = mSql & "procEmi = %" & mprocEmi & ","
            mSql = mSql & "verProc =$[" & mverProc & "]," ' novo
            mSql = mSql & "tpInscricao = %" & mtpInscricao & ","
            mSql = mSql & "nrInscricao =$[" & mnrInscricao & "]," ' novo
            mSql = mSql & "dtIniValidade = $[" & mdtIniValidade & "]," ' novo
            mSql = mSql & "dtFimValidade = $[" & mdtFimValidade & "]," ' novo
            mSql = mSql & "descJornada =$[" & mdescJornada & "],"
            mSql = mSql & "CodHorario =$[" & mCodHorario & "]," ' novo
            mSql = mSql & "descHorario =$[" & mdescHorario & "],"
            mSql = mSql & "horaEntrada =$[" & mhoraEntrada & "],"
            mSql = mSql & "horaSaida =$[" & mhoraSaida & "],"
            mSql = mSql & "tpIntervalo = %" & mtpIntervalo & ","
            mSql = mSql & "durIntervalo = %" & mdurIntervalo & ","
            mSql = mSql & "inicioIntervalo =$[" & minicioIntervalo & "],"
            mSql = mSql & "terminoIntervalo =$[" & mterminoIntervalo & "],"
            mSql = mSql & "durJornada = %" & mdurJornada & ","
            mSql = mSql & "perHorFlexivel = $[" & mperHorFlexivel & "],"


            mSql = mSql & "tpIntervaloAd1 = %" & mtpIntervaloAd1 & ","
            mSql = mSql & "durIntervaloAd1 = %" & mdurIntervaloAd1 & ","
            mSql = mSql & "inicioIntervaloAd1 =$[" & minicioIntervaloAd1 & "],"
            mSql = mSql & "terminoIntervaloAd1 =$[" & mterminoIntervaloAd1 & "],"
            mSql = mSql & "tpIntervaloAd2 = %" & mtpIntervaloAd2 & ","
            mSql = mSql & "durIntervaloAd2 = %" & mdurIntervaloAd2 & ","
            mSql = mSql & "inicioIntervaloAd2 =$[" & minicioIntervaloAd2 & "],"
            mSql = mSql & "terminoIntervaloAd2 =$[" & mterminoIntervaloAd2 & "],"
            mSql = mSql & "tpIntervaloAd3 = %" & mtpIntervaloAd3 & ","
            mSql = mSql & "durIntervaloAd3 = %" & mdurIntervaloAd3 & ","
            mSql = mSql & "inicioIntervaloAd3 =$[" & minicioIntervaloAd3 & "],"
            mSql = mSql & "terminoIntervaloAd3 =$[" & mterminoIntervaloAd3 & "],"
            mSql = mSql & "tpIntervaloAd4 = %" & mtpIntervaloAd4 & ","
            mSql = mSql & "durIntervaloAd4 = %" & mdurIntervaloAd4 & ","
            mSql = mSql & "inicioIntervaloAd4 =$[" & minicioIntervaloAd4 & "],"
            mSql = mSql & "terminoIntervaloAd4 =$[" & mterminoIntervaloAd4 & "],"
            mSql = mSql & "tpIntervaloAd5 = %" & mtpIntervaloAd5 & ","
            mSql = mSql & "durIntervaloAd5 = %" & mdurIntervaloAd5 & ","
            mSql = mSql & "inicioIntervaloAd5 =$[" & minicioIntervaloAd5 & "],"
            mSql = mSql & "terminoIntervaloAd5 =$[" & mterminoIntervaloAd5 & "],"
            mSql = mSql & "tpIntervaloAd6 = %" & mtpIntervaloAd6 & ","
            mSql = mSql & "durIntervaloAd6 = %" & mdurIntervaloAd6 & ","
            mSql = mSql & "inicioIntervaloAd6 =$[" & minicioIntervaloAd6 & "],"
            mSql = mSql & "terminoIntervaloAd6 =$[" & mterminoIntervaloAd6 & "],"
            mSql = mSql & "tpIntervaloAd7 = %" & mtpIntervaloAd7 & ","
            mSql = mSql & "durIntervaloAd7 = %" & mdurIntervaloAd7 & ","
            mSql = mSql & "inicioIntervaloAd7 =$[" & minicioIntervaloAd7 & "],"
            mSql = mSql & "terminoIntervaloAd7 =$[" & mterminoIntervaloAd7 & "],"
            mSql = mSql & "tpIntervaloAd8 = %" & mtpIntervaloAd8 & ","
            mSql = mSql & "durIntervaloAd8 = %" & mdurIntervaloAd8 & ","
            mSql = mSql & "inicioIntervaloAd8 =$[" & minicioIntervaloAd8 & "],"
            mSql = mSql & "terminoIntervaloAd8 =$[" & mterminoIntervaloAd8 & "],"

            mSql = mSql & "nroRecibo = $[" & mnroRecibo & "],"
            mSql = mSql & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "]," ' novo
            mSql = mSql & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "]," ' novo
            mSql = mSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]" ' novo

            ' The WHERE clause uses the key currently held in the properties. If a key property is
            ' changed between BuscaChave and Salva, the update targets a different row from the
            ' one that was checked.
            mSql = mSql & " WHERE "
            mSql = mSql & " DataGeracao = @" & mDataGeracao
            mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSql = mSql & " AND NroFilial = %" & mNroFilial
            mSql = mSql & " AND codJornada =$[" & mcodJornada & "]"
            mSql = mSql & " and Operacao =$[" & mOperacao & "]"
        End If


        ' Cria Espelho
        If oSQL.CR_Traduz(mSql, False) Then
            ' The number of affected rows is not read, so an UPDATE that matches no row still ends
            ' with Retorno 0.
            mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

Sai_Salva:

        Exit Sub

Trata_Erro:

        ' A return of 4 from the error display means retry from HRetry. Any other answer ends the
        ' save with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume HRetry
        mRetorno = 2
        Resume Sai_Salva

    End Sub

    ' Metodo: Salva direto, usado para inclusao de N registros de uma so vez,
    '         não valida muito mas é rapido. A exportacao trabalha com ele
    Public Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo Erro_SalvaDireto

        Dim mSql As String = ""
        Dim mModo As Short
        Dim mRetry As Short

        ' Realiza Update
        If pModo = 9 Then
            ' pModo 9 is a flush request and writes no row. For classes 1 and 2 the pending batch
            ' in SqlDr, if it holds more than a bare Begin, is closed and executed, and then the
            ' batch state is reset. For other classes nothing is pending, because each insert
            ' already ran when it was made.
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                ' Example for class 1: after two inserts SqlDr is "Begin ins1;ins2;", and it
                ' becomes "Begin ins1;ins2;End;" before Execute. If no insert was added since the
                ' last send, SqlDr trims to BEGIN and nothing is sent.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        SqlDr = SqlDr & "End;"
                    End If
                    mCnx.Execute(SqlDr)
                End If
                mRetorno = 0
                ' Resets to the start of a new batch: an empty string for class 2 and Begin for
                ' class 1, with the counter back at 0.
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
            Else
                mRetorno = 0
                SqlDr = ""
                mControleQuebra = 0
            End If

            Exit Sub
        End If

        ' Every pModo other than 9 inserts. There is no existence check and no update path, so a
        ' duplicate key is not detected by this method.
        mModo = 1

' Retry point for runtime errors. The INSERT text is rebuilt from the current field values each
' time control returns here.
HRetry:

        If mModo = 1 Then

            mSql = "INSERT INTO ESO_S1050_TAB_HORARIO("
            mSql = mSql & "DataGeracao,"
            mSql = mSql & "HoraGeracao,"
            mSql = mSql & "CodEmpresa,"
            mSql = mSql & "NroFilial,"
            mSql = mSql & "codJornada,"
            mSql = mSql & "Operacao,"
            mSql = mSql & "IndExportacao,"
            mSql = mSql & "Exportado,"
            mSql = mSql & "Evento,"
            mSql = mSql & "versao,"
            mSql = mSql & "idEvento,"
            mSql = mSql & "tpAmb,"
            mSql = mSql & "procEmi,"
            mSql = mSql & "verProc,"
            mSql = mSql & "tpInscricao,"
            mSql = mSql & "nrInscricao,"
            mSql = mSql & "dtIniValidade,"
            mSql = mSql & "dtFimValidade,"
            mSql = mSql & "descJornada,"
            mSql = mSql & "CodHorario,"
            mSql = mSql & "descHorario,"
            mSql = mSql & "horaEntrada,"
            mSql = mSql & "horaSaida,"
            mSql = mSql & "durIntervalo,"
            mSql = mSql & "inicioIntervalo,"
            mSql = mSql & "terminoIntervalo,"
            mSql = mSql & "durJornada,"
            mSql = mSql & "perHorFlexivel,"

            mSql = mSql & "tpIntervalo,"
            mSql = mSql & "tpIntervaloAd1,"
            mSql = mSql & "durIntervaloAd1,"
            mSql = mSql & "inicioIntervaloAd1,"
            mSql = mSql & "terminoIntervaloAd1,"
            mSql = mSql & "tpIntervaloAd2,"
            mSql = mSql & "durIntervaloAd2,"
            mSql = mSql & "inicioIntervaloAd2,"
            mSql = mSql & "terminoIntervaloAd2,"
            mSql = mSql & "tpIntervaloAd3,"
            mSql = mSql & "durIntervaloAd3,"
            mSql = mSql & "inicioIntervaloAd3,"
            mSql = mSql & "terminoIntervaloAd3,"
            mSql = mSql & "tpIntervaloAd4,"
            mSql = mSql & "durIntervaloAd4,"
            mSql = mSql & "inicioIntervaloAd4,"
            mSql = mSql & "terminoIntervaloAd4,"
            mSql = mSql & "tpIntervaloAd5,"
            mSql = mSql & "durIntervaloAd5,"
            mSql = mSql & "inicioIntervaloAd5,"
            mSql = mSql & "terminoIntervaloAd5,"
            mSql = mSql & "tpIntervaloAd6,"
            mSql = mSql & "durIntervaloAd6,"
            mSql = mSql & "inicioIntervaloAd6,"
            mSql = mSql & "terminoIntervaloAd6,"
            mSql = mSql & "tpIntervaloAd7,"
            mSql = mSql & "durIntervaloAd7,"
            mSql = mSql & "inicioIntervaloAd7,"
            mSql = mSql & "terminoIntervaloAd7,"
            mSql = mSql & "tpIntervaloAd8,"
            mSql = mSql & "durIntervaloAd8,"
            mSql = mSql & "inicioIntervaloAd8,"
            mSql = mSql & "terminoIntervaloAd8,"

            mSql = mSql & "nroRecibo,"
            mSql = mSql & "dtIniNovaValidadeAlt,"
            mSql = mSql & "dtFimNovaValidadeAlt,"
            mSql = mSql & "ChaveAlteracao)"

            mSql = mSql & " VALUES ("

            If Trim(mDataGeracao) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & "@" & mDataGeracao & ","
            End If

            mSql = mSql & "$[" & mHoraGeracao & "],"
            mSql = mSql & "$[" & mCodEmpresa & "],"
            mSql = mSql & "%" & mNroFilial & ","
            mSql = mSql & "$[" & mcodJornada & "],"
            mSql = mSql & "$[" & mOperacao & "],"
            mSql = mSql & "$[" & mIndExportacao & "],"
            mSql = mSql & "$[" & mExportado & "],"
            mSql = mSql & "$[" & mEvento & "],"
            mSql = mSql & "$[" & mversao & "]," ' novo
            mSql = mSql & "$[" & midEvento & "]," ' novo
            mSql = mSql & "%" & mtpAmb & ","
            mSql = mSql & "%" & mprocEmi & ","
            mSql = mSql & "$[" & mverProc & "]," ' novo
            mSql = mSql & "%" & mtpInscricao & ","
            mSql = mSql & "$[" & mnrInscricao & "]," ' novo
            mSql = mSql & "$[" & mdtIniValidade & "]," ' novo
            mSql = mSql & "$[" & mdtFimValidade & "]," ' novo
            mSql = mSql & "$[" & mdescJornada & "],"
            mSql = mSql & "$[" & mCodHorario & "]," ' novo
            mSql = mSql & "$[" & mdescHorario & "],"
            mSql = mSql & "$[" & mhoraEntrada & "],"
            mSql = mSql & "$[" & mhoraSaida & "],"
            mSql = mSql & "%" & mdurIntervalo & ","
            mSql = mSql & "$[" & minicioIntervalo & "],"
            mSql = mSql & "$[" & mterminoIntervalo & "],"
            mSql = mSql & "%" & mdurJornada & ","
            mSql = mSql & "$[" & mperHorFlexivel & "],"

            mSql = mSql & "%" & mtpIntervalo & ","
            mSql = mSql & "%" & mtpIntervaloAd1 & ","
            mSql = mSql & "%" & mdurIntervaloAd1 & ","
            mSql = mSql & "$[" & minicioIntervaloAd1 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd1 & "],"
            mSql = mSql & "%" & mtpIntervaloAd2 & ","
            mSql = mSql & "%" & mdurIntervaloAd2 & ","
            mSql = mSql & "$[" & minicioIntervaloAd2 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd2 & "],"
            mSql = mSql & "%" & mtpIntervaloAd3 & ","
            mSql = mSql & "%" & mdurIntervaloAd3 & ","
            mSql = mSql & "$[" & minicioIntervaloAd3 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd3 & "],"
            mSql = mSql & "%" & mtpIntervaloAd4 & ","
            mSql = mSql & "%" & mdurIntervaloAd4 & ","
            mSql = mSql & "$[" & minicioIntervaloAd4 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd4 & "],"
            mSql = mSql & "%" & mtpIntervaloAd5 & ","
            mSql = mSql & "%" & mdurIntervaloAd5 & ","
            mSql = mSql & "$[" & minicioIntervaloAd5 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd5 & "],"
            mSql = mSql & "%" & mtpIntervaloAd6 & ","
            mSql = mSql & "%" & mdurIntervaloAd6 & ","
            mSql = mSql & "$[" & minicioIntervaloAd6 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd6 & "],"
            mSql = mSql & "%" & mtpIntervaloAd7 & ","
            mSql = mSql & "%" & mdurIntervaloAd7 & ","
            mSql = mSql & "$[" & minicioIntervaloAd7 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd7 & "],"
            mSql = mSql & "%" & mtpIntervaloAd8 & ","
            mSql = mSql & "%" & mdurIntervaloAd8 & ","
            mSql = mSql & "$[" & minicioIntervaloAd8 & "],"
            mSql = mSql & "$[" & mterminoIntervaloAd8 & "],"

            mSql = mSql & "$[" & mnroRecibo & "],"
            mSql = mSql & "$[" & mdtIniNovaValidadeAlt & "]," ' novo
            mSql = mSql & "$[" & mdtFimNovaValidadeAlt & "]," ' novo
            mSql = mSql & "$[" & mChaveAlteracao & "])" ' novo
        End If

        ' Cria Espelho
        If mTipoBanco <> 1 And mTipoBanco <> 2 Then
            ' Classes other than 1 and 2 execute each insert immediately, so Retorno 0 here means
            ' this row was sent.
            If oSQL.CR_Traduz(mSql, False) Then
                mCnx.Execute(oSQL.CR_SQLGerado)
            Else
                mRetry = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            mRetorno = 0
        Else
            ' Classes 1 and 2 only append the translated statement to SqlDr. Nothing reaches the
            ' database until the count reaches 40 or pModo 9 sends the rest.
            If oSQL.CR_Traduz(mSql, False) Then
                SqlDr = SqlDr & oSQL.CR_SQLGerado
            Else
                mRetry = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            ' Example: the 40th call since the last send raises the counter to 40, so the Else
            ' branch appends a semicolon (plus End; for class 1), executes the whole text and
            ' starts a new batch. Calls 1 to 39 only append the semicolon.
            mControleQuebra = mControleQuebra + 1

            If mControleQuebra < 40 Then

                SqlDr = SqlDr & ";"

                mRetorno = 0
            Else
                SqlDr = SqlDr & ";"

                If mTipoBanco = 1 Then
                    SqlDr = SqlDr & "End;"
                End If

                ' An error in any of the 40 collected statements is raised here, on the call that
                ' completes the batch, not on the call that added the failing row.
                mCnx.Execute(SqlDr)

                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0

                mRetorno = 0
            End If
        End If

Sai_SalvaDireto:

        Exit Sub

Erro_SalvaDireto:

        ' A return value of 4 reruns the method from HRetry; any other value ends it with Retorno
        ' 2.
        mRetry = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        If mRetry = 4 Then Resume HRetry
        mRetorno = 2
        Resume Sai_SalvaDireto
        Resume

    End Sub

    ' Metodo: Usado para determinar o juntor do historico
    Public Function BuscaChaveHistorico() As Boolean
        On Error GoTo Erro_BuscaChaveHistorico

        Dim mRs As ADODB.Recordset
        Dim mSql As String = ""

        ' These early exits leave the Hm key exactly as it was before the call.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        ' Consulta Se Existe A Chave
        mSql = "SELECT * FROM ESO_S1050_TAB_HORARIO"

        ' Looks for rows with the same company, branch and codJornada that were inserted (Operacao
        ' I), exported (S), recorded in the current environment gTipoAmbAtualeSocial and given a
        ' receipt number. Generation date and time are not part of the filter.
        mSql = mSql & " WHERE "
        mSql = mSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & mNroFilial
        mSql = mSql & " AND codJornada =$[" & mcodJornada & "]"
        mSql = mSql & " AND Operacao = $[I]"
        mSql = mSql & " AND Exportado = $[S]"

        mSql = mSql & " AND tpAmb = %" & gTipoAmbAtualeSocial
        mSql = mSql & " AND nroRecibo Is not Null"
        ' For class 1 only the NOT NULL test applies. Other classes also exclude a receipt equal
        ' to the literal @@.
        If mTipoBanco <> 1 Then mSql = mSql & " AND nroRecibo <> $[@@] "

        ' Newest first, so only the first row is read below: the latest DataGeracao, and within
        ' that date the highest HoraGeracao as stored.
        mSql = mSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC" ' Buscar o ultimo

        If oSQL.CR_Traduz(mSql, False) Then
            mRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
            GoTo Fim_BuscaChaveHistorico
        End If

        ' The Hm key is cleared before the result is read, so when no row matches,
        ' BuscaRegHistorico later searches with an empty key.
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmcodJornada = ""
        HmOperacao = ""

        ' Only the six key columns are copied. The properties of this object are not changed by
        ' this lookup.
        If Not mRs.EOF Then

            If IsDBNull(mRs.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                ' The date column is converted to text when it is assigned to a String here. That
                ' text is what BuscaRegHistorico later places after @.
                HmDataGeracao = mRs.Fields("DataGeracao").Value
            End If

            If IsDBNull(mRs.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = mRs.Fields("HoraGeracao").Value
            End If

            If IsDBNull(mRs.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = mRs.Fields("CodEmpresa").Value
            End If

            If IsDBNull(mRs.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = mRs.Fields("NroFilial").Value
            End If

            If IsDBNull(mRs.Fields("codJornada").Value) Then
                HmcodJornada = ""
            Else
                HmcodJornada = mRs.Fields("codJornada").Value
            End If

            If IsDBNull(mRs.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = mRs.Fields("Operacao").Value
            End If

        End If

Fim_BuscaChaveHistorico:

        ' The lookup recordset is released on both the normal path and the error path.
        mRs = Nothing
        Exit Function

Erro_BuscaChaveHistorico:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume Fim_BuscaChaveHistorico
        Resume

    End Function

    ' Metodo: Usado para buscar um registro historico
    Public Function BuscaRegHistorico() As Boolean
        On Error GoTo Erro_BuscaRegHistorico

        Dim mSql As String = ""

        ' Same preconditions as the other queries. The early exits leave the properties unchanged.
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        ' Consulta Se Existe A Chave
        mSql = "SELECT * FROM ESO_S1050_TAB_HORARIO"

        ' Uses the Hm key saved by BuscaChaveHistorico, so that method must run first on this
        ' object. The row found overwrites every property, the current key included.
        mSql = mSql & " WHERE "
        mSql = mSql & " DataGeracao = @" & HmDataGeracao
        mSql = mSql & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        mSql = mSql & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & HmNroFilial
        mSql = mSql & " AND codJornada =$[" & HmcodJornada & "]"
        mSql = mSql & " AND Operacao =$[" & HmOperacao & "]"

        If oSQL.CR_Traduz(mSql, False) Then
            ' This replaces mDset, so any set previously opened by MontaSet or MontaSetID is lost.
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
            GoTo Fim_BuscaRegHistorico
        End If

        ' Lê Dados
        If Not mDset.EOF Then sMoveDados()

Fim_BuscaRegHistorico:

        ' mDset is released after the load, so a LeProximo call after this one returns 1 at once.
        mDset = Nothing
        Exit Function

Erro_BuscaRegHistorico:

        ' Errors are shown and the method still releases mDset through Fim_BuscaRegHistorico.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume Fim_BuscaRegHistorico

    End Function

    ' Método: Move dados do conjunto para a estrutura da classe
    Private Sub sMoveDados()
        On Error GoTo Erro_MoveDados

        ' Both guards set Retorno to 1 and leave all properties as they were.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Columns are copied in the order below. A DBNull becomes an empty string for text fields
        ' and 0 for numeric ones. If a conversion fails partway through, the fields already copied
        ' keep their new values and Retorno is 2.
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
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

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' The column value is converted implicitly to Short, which Option Strict Off allows. A
            ' value outside the Short range raises an error that goes to Erro_MoveDados.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("codJornada").Value) Then
            mcodJornada = ""
        Else
            mcodJornada = mDset.Fields("codJornada").Value
        End If

        If IsDBNull(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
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

        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If

        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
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

        ' A validity date stored as - is read back as an empty string, matching the property
        ' setter. OrElse keeps Trim from running on a DBNull value.
        If IsDBNull(mDset.Fields("dtIniValidade").Value) OrElse Trim(mDset.Fields("dtIniValidade").Value) = "-" Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        If IsDBNull(mDset.Fields("dtFimValidade").Value) OrElse Trim(mDset.Fields("dtFimValidade").Value) = "-" Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        If IsDBNull(mDset.Fields("descJornada").Value) Then
            mdescJornada = ""
        Else
            mdescJornada = mDset.Fields("descJornada").Value
        End If

        If IsDBNull(mDset.Fields("CodHorario").Value) Then
            mCodHorario = ""
        Else
            mCodHorario = mDset.Fields("CodHorario").Value
        End If

        If IsDBNull(mDset.Fields("descHorario").Value) Then
            mdescHorario = ""
        Else
            mdescHorario = mDset.Fields("descHorario").Value
        End If

        If IsDBNull(mDset.Fields("horaEntrada").Value) Then
            mhoraEntrada = ""
        Else
            mhoraEntrada = mDset.Fields("horaEntrada").Value
        End If

        If IsDBNull(mDset.Fields("horaSaida").Value) Then
            mhoraSaida = ""
        Else
            mhoraSaida = mDset.Fields("horaSaida").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervalo").Value) Then
            mtpIntervalo = 0
        Else
            mtpIntervalo = mDset.Fields("tpIntervalo").Value
        End If

        If IsDBNull(mDset.Fields("durIntervalo").Value) Then
            mdurIntervalo = 0
        Else
            mdurIntervalo = mDset.Fields("durIntervalo").Value
        End If

        If IsDBNull(mDset.Fields("InicioIntervalo").Value) Then
            minicioIntervalo = ""
        Else
            minicioIntervalo = mDset.Fields("InicioIntervalo").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervalo").Value) Then
            mterminoIntervalo = ""
        Else
            mterminoIntervalo = mDset.Fields("terminoIntervalo").Value
        End If

        If IsDBNull(mDset.Fields("durJornada").Value) Then
            mdurJornada = 0
        Else
            mdurJornada = mDset.Fields("durJornada").Value
        End If

        If IsDBNull(mDset.Fields("perHorFlexivel").Value) Then
            mperHorFlexivel = ""
        Else
            mperHorFlexivel = mDset.Fields("perHorFlexivel").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd1").Value) Then
            mtpIntervaloAd1 = 0
        Else
            mtpIntervaloAd1 = mDset.Fields("tpIntervaloAd1").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd1").Value) Then
            mdurIntervaloAd1 = 0
        Else
            mdurIntervaloAd1 = mDset.Fields("durIntervaloAd1").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd1").Value) Then
            minicioIntervaloAd1 = ""
        Else
            minicioIntervaloAd1 = mDset.Fields("inicioIntervaloAd1").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd1").Value) Then
            mterminoIntervaloAd1 = ""
        Else
            mterminoIntervaloAd1 = mDset.Fields("terminoIntervaloAd1").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd2").Value) Then
            mtpIntervaloAd2 = 0
        Else
            mtpIntervaloAd2 = mDset.Fields("tpIntervaloAd2").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd2").Value) Then
            mdurIntervaloAd2 = 0
        Else
            mdurIntervaloAd2 = mDset.Fields("durIntervaloAd2").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd2").Value) Then
            minicioIntervaloAd2 = ""
        Else
            minicioIntervaloAd2 = mDset.Fields("inicioIntervaloAd2").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd2").Value) Then
            mterminoIntervaloAd2 = ""
        Else
            mterminoIntervaloAd2 = mDset.Fields("terminoIntervaloAd2").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd3").Value) Then
            mtpIntervaloAd3 = 0
        Else
            mtpIntervaloAd3 = mDset.Fields("tpIntervaloAd3").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd3").Value) Then
            mdurIntervaloAd3 = 0
        Else
            mdurIntervaloAd3 = mDset.Fields("durIntervaloAd3").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd3").Value) Then
            minicioIntervaloAd3 = ""
        Else
            minicioIntervaloAd3 = mDset.Fields("inicioIntervaloAd3").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd3").Value) Then
            mterminoIntervaloAd3 = ""
        Else
            mterminoIntervaloAd3 = mDset.Fields("terminoIntervaloAd3").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd4").Value) Then
            mtpIntervaloAd4 = 0
        Else
            mtpIntervaloAd4 = mDset.Fields("tpIntervaloAd4").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd4").Value) Then
            mdurIntervaloAd4 = 0
        Else
            mdurIntervaloAd4 = mDset.Fields("durIntervaloAd4").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd4").Value) Then
            minicioIntervaloAd4 = ""
        Else
            minicioIntervaloAd4 = mDset.Fields("inicioIntervaloAd4").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd4").Value) Then
            mterminoIntervaloAd4 = ""
        Else
            mterminoIntervaloAd4 = mDset.Fields("terminoIntervaloAd4").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd5").Value) Then
            mtpIntervaloAd5 = 0
        Else
            mtpIntervaloAd5 = mDset.Fields("tpIntervaloAd5").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd5").Value) Then
            mdurIntervaloAd5 = 0
        Else
            mdurIntervaloAd5 = mDset.Fields("durIntervaloAd5").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd5").Value) Then
            minicioIntervaloAd5 = ""
        Else
            minicioIntervaloAd5 = mDset.Fields("inicioIntervaloAd5").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd5").Value) Then
            mterminoIntervaloAd5 = ""
        Else
            mterminoIntervaloAd5 = mDset.Fields("terminoIntervaloAd5").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd6").Value) Then
            mtpIntervaloAd6 = 0
        Else
            mtpIntervaloAd6 = mDset.Fields("tpIntervaloAd6").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd6").Value) Then
            mdurIntervaloAd6 = 0
        Else
            mdurIntervaloAd6 = mDset.Fields("durIntervaloAd6").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd6").Value) Then
            minicioIntervaloAd6 = ""
        Else
            minicioIntervaloAd6 = mDset.Fields("inicioIntervaloAd6").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd6").Value) Then
            mterminoIntervaloAd6 = ""
        Else
            mterminoIntervaloAd6 = mDset.Fields("terminoIntervaloAd6").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd7").Value) Then
            mtpIntervaloAd7 = 0
        Else
            mtpIntervaloAd7 = mDset.Fields("tpIntervaloAd7").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd7").Value) Then
            mdurIntervaloAd7 = 0
        Else
            mdurIntervaloAd7 = mDset.Fields("durIntervaloAd7").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd7").Value) Then
            minicioIntervaloAd7 = ""
        Else
            minicioIntervaloAd7 = mDset.Fields("inicioIntervaloAd7").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd7").Value) Then
            mterminoIntervaloAd7 = ""
        Else
            mterminoIntervaloAd7 = mDset.Fields("terminoIntervaloAd7").Value
        End If

        If IsDBNull(mDset.Fields("tpIntervaloAd8").Value) Then
            mtpIntervaloAd8 = 0
        Else
            mtpIntervaloAd8 = mDset.Fields("tpIntervaloAd8").Value
        End If

        If IsDBNull(mDset.Fields("durIntervaloAd8").Value) Then
            mdurIntervaloAd8 = 0
        Else
            mdurIntervaloAd8 = mDset.Fields("durIntervaloAd8").Value
        End If

        If IsDBNull(mDset.Fields("inicioIntervaloAd8").Value) Then
            minicioIntervaloAd8 = ""
        Else
            minicioIntervaloAd8 = mDset.Fields("inicioIntervaloAd8").Value
        End If

        If IsDBNull(mDset.Fields("terminoIntervaloAd8").Value) Then
            mterminoIntervaloAd8 = ""
        Else
            mterminoIntervaloAd8 = mDset.Fields("terminoIntervaloAd8").Value
        End If

        If IsDBNull(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If

        ' Same - to empty-string mapping for the new-validity dates, so a round trip through Salva
        ' keeps them empty.
        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) OrElse Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-" Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If

        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) OrElse Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-" Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every field was copied; Retorno 0 means the whole row is loaded.
        mRetorno = 0

        Exit Sub

Erro_MoveDados:

        ' The failure is reported under the name MoveDados, and Retorno 2 tells the caller that
        ' the properties may be only partly loaded.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ' Metodo: Exclui os registros do banco
    Public Sub Exclui()
        On Error GoTo Erro_Exclui

        ' Monta Sql
        Dim mSql As String
        ' Deletes rows of the current generation date, time and company that are not marked S or
        ' E. Example: with NroFilial 0 every such row of that generation is removed, whatever its
        ' branch. With NroFilial 2 only branch 2 rows for the current codJornada are removed,
        ' whatever their Operacao.
        mSql = "DELETE FROM ESO_S1050_TAB_HORARIO"

        mSql = mSql & " WHERE "
        mSql = mSql & " DataGeracao = @" & mDataGeracao
        mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' The parentheses keep the NULL test and the two inequalities together. On their own, the
        ' <> tests would not match a row whose Exportado is NULL.
        mSql = mSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' A branch number of 0 widens the delete to all branches and jornadas of the generation.
        If mNroFilial <> 0 Then
            mSql = mSql & " AND NroFilial = %" & mNroFilial
            mSql = mSql & " AND codJornada =$[" & mcodJornada & "]"
        End If

        If oSQL.CR_Traduz(mSql, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' The number of rows removed is not read, so deleting nothing still gives Retorno 0.
        mRetorno = 0

        Exit Sub

Erro_Exclui:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ' Método: Leh o proximo registro do conjunto e carrega a estrura da classe
    Public Sub LeProximo()
        ' Errors in this method are ignored, and the caller learns the outcome only through
        ' Retorno; sMoveDados has its own handler and sets Retorno 2 on failure.
        On Error Resume Next

        ' Requires a set opened by MontaSet or MontaSetID. Without one, Retorno is 1, the same
        ' value as end of set.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' The first row was already loaded when the set was opened, so this moves forward before
        ' reading.
        mDset.MoveNext()

        ' Verifica Final de conjunto
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    ' Métodos Inerentes a Criação e Destruição da Classe
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Releases the references to the set and the connection. The connection object came from the
    ''' caller through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

    ' Metodo: Monta o set pela chave
    Public Sub MontaSetID()
        ' Opens mDset on every row with the current idEvento and loads the first one. The key
        ' properties play no part in the filter, and they are replaced by the row that is found.
        On Error GoTo Erro_MontaSet

        ' Monta Select
        Dim mSql As String = ""

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Same preconditions as MontaSet, and errors are reported under the MontaSet name.
        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Inicializa Obj. Dset 
        mDset = Nothing
        mDset = New ADODB.Recordset

        mSql = "SELECT * FROM ESO_S1050_TAB_HORARIO"
        ' Only idEvento filters the rows. Ordering by the same column gives no particular order
        ' among rows that share one idEvento.
        mSql = mSql & " WHERE Idevento =$[" & midEvento & "]"
        mSql = mSql & " Order By Idevento ASC"

        If oSQL.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' With no matching row, Retorno is 1 and the properties keep their previous values.
        If mDset.EOF Then
            mChaveExiste = True        ' É local, se existir.
            mRetorno = 1
        Else
            mChaveExiste = False       ' É local, se existir. 
            mBuscaChave = True          ' É local 
            ' With a match, the first row is loaded, and LeProximo can continue through any
            ' further rows with the same idEvento.
            sMoveDados()                ' Recupera Os Dados
        End If

        ' Método: Trata Erros Inesperados
        Exit Sub

Erro_MontaSet:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        ' Any runtime error leaves Retorno at 2, and mDset may still hold a set opened before the
        ' failure.
        mRetorno = 2

    End Sub

    ' Método: Construtor da Classe
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ' Método: Destrutor da Classe
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs Class_Terminate_VB6 whatever the disposing flag is, so both Dispose paths release the
    ''' set and connection references in the same way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
