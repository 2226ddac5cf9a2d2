' Reads and writes rows of the ESO_S1200_REMUN_REC_ITENS_PA table through an ADODB connection,
' holding one private field per column behind a property. Callers set BDConexao and BDClasse and
' fill the key properties. They then call MontaSet to load one row or a sorted group walked with
' LeProximo, BuscaChave followed by Salva to insert or update one row, Exclui to delete it, or
' SalvaDireto to insert without a lookup. Every statement is written with value markers and passed
' to oSQL.CR_Traduz, and only its CR_SQLGerado text is executed. Outcomes come back through
' Retorno and errors through oErr.CR_ExibeErros, not as exceptions.
Option Strict Off
Option Explicit On

Imports ADODB
Friend Class o77EsoS1200RemRecItPAnt
	Implements System.IDisposable
	
	Private Const ctObj As String = "o77EsoS1200RemRecItPAnt"
	
	''' <summary>
	''' Result of the last completed BuscaChave: True when a row with all ten key values was found.
	''' Salva reads it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' Set True only when BuscaChave ran its query to the end, and Salva refuses to run while it is
	''' False. Salva never resets it, so call BuscaChave again after changing key properties or
	''' after a save; otherwise the old existence answer is reused.
	''' </summary>
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Set only through BDConexao; every statement in the class runs on it.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Cursor shared by MontaSet, sMoveDados and LeProximo. BuscaChave uses its own recordset, so a
	''' key lookup doesn't move this cursor.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome of the last operation, read through Retorno. It is 0 after success, 1 when no row is
	''' loaded (empty result or end of the set) and 2 after an error.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only on the first six key columns and sorts by the other four,
	''' returning every item of that group; when False it filters on all ten. Setting BDConexao
	''' turns it on, so TotalSet False must be set after the connection to fetch a single row.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never set, and MontaSet and BuscaChave stop with an error in that
	''' state. Value 1 seeds the SqlDr batch with "Begin ". Value 2 makes SalvaDireto queue its
	''' inserts in SqlDr instead of running them.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	''' <summary>
	''' Kept as Object so that a NULL column can be held as an empty string. The INSERT paths write
	''' NULL whenever its trimmed text is empty.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mideChavePeriodo As String = ""
	Private mperRef As String = ""
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String = ""
	Private mideEstabLotCodLotacao As String = ""
	Private mideChaveLocal As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mcodRubr As String = ""
	Private mideTabRubr As String = ""
	Private mqtdRubr As Double
	Private mfatorRubr As Double
    Public Property fatorRubr() As Double
        Set(ByVal value As Double)
            mfatorRubr = value
        End Set
        Get
            fatorRubr = mfatorRubr
        End Get
    End Property
    Private mvrUnit As Double
	Private mvrRubr As Double
	Private mindSimples As Short
	Private mgrauExp As Short
	Private mcodConv0 As String = ""
	Private mcodConv1 As String = ""
	Private mcodConv2 As String = ""
	Private mcodConv3 As String = ""
	Private mcodConv4 As String = ""
	Private mcodConv5 As String = ""
	Private mcodConv6 As String = ""
	Private mcodConv7 As String = ""
	Private mcodConv8 As String = ""
	Private mcodConv9 As String = ""
	
	''' <summary>
	''' Batch of translated INSERT statements, each ending in ";". SalvaDireto builds it when
	''' mTipoBanco is 2, and SalvaDireto(9) sends it in one Execute.
	''' </summary>
	Private SqlDr As String = ""
    Public Property DataGeracao() As Object
        Set(ByVal value As Object)
            mDataGeracao = value
        End Set
        Get
            DataGeracao = mDataGeracao
        End Get
    End Property

    Public Property HoraGeracao() As String
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
        Get
            HoraGeracao = mHoraGeracao
        End Get
    End Property

    Public Property CodEmpresa() As String
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
        Get
            CodEmpresa = mCodEmpresa
        End Get
    End Property

    Public Property Competencia() As Integer
        Set(ByVal value As Integer)
            mCompetencia = value
        End Set
        Get
            Competencia = mCompetencia
        End Get
    End Property

    Public Property cpfTrab() As String
        Set(ByVal value As String)
            mcpfTrab = value
        End Set
        Get
            cpfTrab = mcpfTrab
        End Get
    End Property

    Public Property ideChavePeriodo() As String
        Set(ByVal value As String)
            mideChavePeriodo = value
        End Set
        Get
            ideChavePeriodo = mideChavePeriodo
        End Get
    End Property

    Public Property perRef() As String
        Set(ByVal value As String)
            mperRef = value
        End Set
        Get
            perRef = mperRef
        End Get
    End Property

    Public Property ideEstabLotTpInsc() As Short
        Set(ByVal value As Short)
            mideEstabLotTpInsc = value
        End Set
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
    End Property

    Public Property ideEstabLotNrInsc() As String
        Set(ByVal value As String)
            mideEstabLotNrInsc = value
        End Set
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
    End Property

    Public Property ideEstabLotCodLotacao() As String
        Set(ByVal value As String)
            mideEstabLotCodLotacao = value
        End Set
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
    End Property

    Public Property ideChaveLocal() As String
        Set(ByVal value As String)
            mideChaveLocal = value
        End Set
        Get
            ideChaveLocal = mideChaveLocal
        End Get
    End Property

    Public Property CodPessoa() As Integer
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
        Get
            CodPessoa = mCodPessoa
        End Get
    End Property

    Public Property matricula() As String
        Set(ByVal value As String)
            mmatricula = value
        End Set
        Get
            matricula = mmatricula
        End Get
    End Property

    Public Property codRubr() As String
        Set(ByVal value As String)
            mcodRubr = value
        End Set
        Get
            codRubr = mcodRubr
        End Get
    End Property

    Public Property ideTabRubr() As String
        Set(ByVal value As String)
            mideTabRubr = value
        End Set
        Get
            ideTabRubr = mideTabRubr
        End Get
    End Property

    Public Property qtdRubr() As Double
        Set(ByVal value As Double)
            mqtdRubr = value
        End Set
        Get
            qtdRubr = mqtdRubr
        End Get
    End Property

    Public Property vrUnit() As Double
        Set(ByVal value As Double)
            mvrUnit = value
        End Set
        Get
            vrUnit = mvrUnit
        End Get
    End Property

    Public Property vrRubr() As Double
        Set(ByVal value As Double)
            mvrRubr = value
        End Set
        Get
            vrRubr = mvrRubr
        End Get
    End Property

    Public Property indSimples() As Short
        Set(ByVal value As Short)
            mindSimples = value
        End Set
        Get
            indSimples = mindSimples
        End Get
    End Property

    Public Property grauExp() As Short
        Set(ByVal value As Short)
            mgrauExp = value
        End Set
        Get
            grauExp = mgrauExp
        End Get
    End Property

    Public Property codConv0() As String
        Set(ByVal value As String)
            mcodConv0 = value
        End Set
        Get
            codConv0 = mcodConv0
        End Get
    End Property

    Public Property codConv1() As String
        Set(ByVal value As String)
            mcodConv1 = value
        End Set
        Get
            codConv1 = mcodConv1
        End Get
    End Property

    Public Property codConv2() As String
        Set(ByVal value As String)
            mcodConv2 = value
        End Set
        Get
            codConv2 = mcodConv2
        End Get
    End Property

    Public Property codConv3() As String
        Set(ByVal value As String)
            mcodConv3 = value
        End Set
        Get
            codConv3 = mcodConv3
        End Get
    End Property

    Public Property codConv4() As String
        Set(ByVal value As String)
            mcodConv4 = value
        End Set
        Get
            codConv4 = mcodConv4
        End Get
    End Property

    Public Property codConv5() As String
        Set(ByVal value As String)
            mcodConv5 = value
        End Set
        Get
            codConv5 = mcodConv5
        End Get
    End Property

    Public Property codConv6() As String
        Set(ByVal value As String)
            mcodConv6 = value
        End Set
        Get
            codConv6 = mcodConv6
        End Get
    End Property

    Public Property codConv7() As String
        Set(ByVal value As String)
            mcodConv7 = value
        End Set
        Get
            codConv7 = mcodConv7
        End Get
    End Property

    Public Property codConv8() As String
        Set(ByVal value As String)
            mcodConv8 = value
        End Set
        Get
            codConv8 = mcodConv8
        End Get
    End Property

    Public Property codConv9() As String
        Set(ByVal value As String)
            mcodConv9 = value
        End Set
        Get
            codConv9 = mcodConv9
        End Get
    End Property

    Public Property BDConexao() As ADODB.Connection
        Set(ByVal value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = value
            ' Storing the connection also sets mTotalSet, so right after connecting, MontaSet
            ' defaults to the whole-group query.
            mTotalSet = True
        End Set
        Get
            BDConexao = mCnx
        End Get
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mTotalSet = value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal value As Short)
            ' Besides recording the type, value 1 resets the SqlDr batch to the "Begin " prefix,
            ' discarding anything queued before.
            mTipoBanco = value
            'alteração
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
            'fim alteração
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset with the rows matching the key properties and copies the first row into the
    ''' fields through sMoveDados. Retorno is 2 when the connection or BDClasse is missing or the
    ''' query fails, and 1 when no row matches. It is 0, set by sMoveDados, when a row was loaded.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim lSql As String = ""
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
        ' Closes any cursor from an earlier call before replacing it, so repeated MontaSet calls
        ' don't leave recordsets open.
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset
        ' Each value follows a marker that matches its field type: "@" for the date, "$[...]"
        ' around text, "%" before whole numbers and "#" before Double values. CR_Traduz turns this
        ' text into the SQL that is executed.
        lSql = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS_PA"
        lSql = lSql & " WHERE "
        ' The key columns form the WHERE clause in the same order here, in BuscaChave, in the
        ' UPDATE of Salva and in Exclui, so a change to the key must be made in all four.
        lSql = lSql & " DataGeracao = @" & mDataGeracao
        lSql = lSql & " AND " & "HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql & " AND " & "CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql & " AND " & "Competencia = %" & mCompetencia
        lSql = lSql & " AND " & "cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql & " AND " & "ideChavePeriodo =$[" & mideChavePeriodo & "]"
        ' Example: with TotalSet True and the first six keys set for one worker, every item row of
        ' that group comes back ordered by perRef, ideChaveLocal, CodPessoa and codRubr. With it
        ' False, only a row matching all ten keys can be read.
        If Not mTotalSet Then
            lSql = lSql & " AND " & "perRef =$[" & mperRef & "]"
            lSql = lSql & " AND " & "ideChaveLocal =$[" & mideChaveLocal & "]"
            lSql = lSql & " AND " & "CodPessoa = %" & mCodPessoa
            lSql = lSql & " AND " & "codRubr =$[" & mcodRubr & "]"
        Else
            lSql = lSql & " ORDER BY perRef, ideChaveLocal, CodPessoa, codRubr ASc"
        End If
        With oSQL
            ' A False result from CR_Traduz means nothing was sent to the database. The error
            ' shows the translator's message together with the generated text.
            If .CR_Traduz(lSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' On an empty result the fields keep the values the caller set, since sMoveDados isn't
        ' reached.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
TrataErro: 
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
	
    ''' <summary>
    ''' Checks whether a row with all ten key values exists, records the answer in mChaveExiste and
    ''' returns the same answer. The mBuscaChave flag ends True only when the query finished, which
    ''' is what lets Salva run.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro
        Dim lSql As String = ""
        mBuscaChave = False
        BuscaChave = False
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        lSql = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS_PA"
        lSql = lSql & " WHERE "
        lSql = lSql & " DataGeracao = @" & mDataGeracao
        lSql = lSql & " AND " & "HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql & " AND " & "CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql & " AND " & "Competencia = %" & mCompetencia
        lSql = lSql & " AND " & "cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql & " AND " & "ideChavePeriodo =$[" & mideChavePeriodo & "]"
        lSql = lSql & " AND " & "perRef =$[" & mperRef & "]"
        lSql = lSql & " AND " & "ideChaveLocal =$[" & mideChaveLocal & "]"
        lSql = lSql & " AND " & "CodPessoa = %" & mCodPessoa
        lSql = lSql & " AND " & "codRubr =$[" & mcodRubr & "]"
        ' Local recordset, closed at Retornar on every path, including after an error through
        ' Resume Retornar.
        Dim lDset As ADODB.Recordset
        With oSQL
            If .CR_Traduz(lSql, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Retornar
            End If
        End With
        ' Only whether any row came back matters; the row's values aren't copied into the fields.
        If lDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
Retornar: 
        If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing
        Exit Function
TrataErro: 
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        ' On an error the flag is cleared, so a following Salva stops instead of acting on an
        ' unfinished lookup.
        mBuscaChave = False
        BuscaChave = False
        Resume Retornar
    End Function
	
    ''' <summary>
    ''' Writes the current field values as one row, choosing the statement from pModo and the last
    ''' BuscaChave result. No row with pModo 1 inserts, and an existing row with any other pModo
    ''' updates. The two mismatches raise error 45 or 15 and leave the table untouched. For example,
    ''' after BuscaChave returns True, Salva(2) runs an UPDATE and Salva(1) is refused.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro
        Dim lSql As String = ""
        ' Without a completed BuscaChave the existence flag has no answer behind it, so the save
        ' is refused with Retorno 2.
        If mBuscaChave = False Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        Dim lModo As Short
        If Not mChaveExiste Then
            If pModo = 1 Then
                lModo = 1
            Else
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                lModo = 0
            Else
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If
' Retry target: when retry is chosen in the error dialog, the statement is rebuilt from the
' current fields and executed again.
Montar: 
        If lModo = 1 Then
            ' The column list and the VALUES list must stay in the same order. vrRubr is last in
            ' both, not beside vrUnit.
            lSql = "INSERT INTO ESO_S1200_REMUN_REC_ITENS_PA("
            lSql = lSql & "DataGeracao,"
            lSql = lSql & "HoraGeracao,"
            lSql = lSql & "CodEmpresa,"
            lSql = lSql & "Competencia,"
            lSql = lSql & "cpfTrab,"
            lSql = lSql & "ideChavePeriodo,"
            lSql = lSql & "perRef,"
            lSql = lSql & "ideEstabLotTpInsc,"
            lSql = lSql & "ideEstabLotNrInsc,"
            lSql = lSql & "ideEstabLotCodLotacao,"
            lSql = lSql & "ideChaveLocal,"
            lSql = lSql & "CodPessoa,"
            lSql = lSql & "matricula,"
            lSql = lSql & "codRubr,"
            lSql = lSql & "ideTabRubr,"
            lSql = lSql & "qtdRubr,"
            lSql = lSql & "fatorRubr,"
            lSql = lSql & "vrUnit,"
            lSql = lSql & "indSimples,"
            lSql = lSql & "grauExp,"
            lSql = lSql & "codConv0,"
            lSql = lSql & "codConv1,"
            lSql = lSql & "codConv2,"
            lSql = lSql & "codConv3,"
            lSql = lSql & "codConv4,"
            lSql = lSql & "codConv5,"
            lSql = lSql & "codConv6,"
            lSql = lSql & "codConv7,"
            lSql = lSql & "codConv8,"
            lSql = lSql & "codConv9,"
            lSql = lSql & "vrRubr)"
            lSql = lSql & " VALUES ("
            ' An empty date, as sMoveDados stores for a NULL column, is written as NULL instead of
            ' a marked date.
            If Trim(mDataGeracao) = "" Then
                lSql = lSql & "NULL,"
            Else
                lSql = lSql & "@" & mDataGeracao & ","
            End If
            lSql = lSql & "$[" & mHoraGeracao & "],"
            lSql = lSql & "$[" & mCodEmpresa & "],"
            lSql = lSql & "%" & mCompetencia & ","
            lSql = lSql & "$[" & mcpfTrab & "],"
            lSql = lSql & "$[" & mideChavePeriodo & "],"
            lSql = lSql & "$[" & mperRef & "],"
            lSql = lSql & "%" & mideEstabLotTpInsc & ","
            lSql = lSql & "$[" & mideEstabLotNrInsc & "],"
            lSql = lSql & "$[" & mideEstabLotCodLotacao & "],"
            lSql = lSql & "$[" & mideChaveLocal & "],"
            lSql = lSql & "%" & mCodPessoa & ","
            lSql = lSql & "$[" & mmatricula & "],"
            lSql = lSql & "$[" & mcodRubr & "],"
            lSql = lSql & "$[" & mideTabRubr & "],"
            lSql = lSql & "#" & mqtdRubr & ","
            lSql = lSql & "#" & mfatorRubr & ","
            lSql = lSql & "#" & mvrUnit & ","
            lSql = lSql & "%" & mindSimples & ","
            lSql = lSql & "%" & mgrauExp & ","
            lSql = lSql & "$[" & mcodConv0 & "],"
            lSql = lSql & "$[" & mcodConv1 & "],"
            lSql = lSql & "$[" & mcodConv2 & "],"
            lSql = lSql & "$[" & mcodConv3 & "],"
            lSql = lSql & "$[" & mcodConv4 & "],"
            lSql = lSql & "$[" & mcodConv5 & "],"
            lSql = lSql & "$[" & mcodConv6 & "],"
            lSql = lSql & "$[" & mcodConv7 & "],"
            lSql = lSql & "$[" & mcodConv8 & "],"
            lSql = lSql & "$[" & mcodConv9 & "],"
            lSql = lSql & "#" & mvrRubr & ")"
        Else
            ' The ten key columns appear only in the WHERE clause, not in the SET list, so an
            ' update never changes a row's key.
            lSql = "UPDATE ESO_S1200_REMUN_REC_ITENS_PA SET "
            lSql = lSql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            lSql = lSql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            lSql = lSql & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            lSql = lSql & "matricula =$[" & mmatricula & "],"
            lSql = lSql & "ideTabRubr =$[" & mideTabRubr & "],"
            lSql = lSql & "qtdRubr = #" & mqtdRubr & ","
            lSql = lSql & "fatorRubr = #" & mfatorRubr & ","
            lSql = lSql & "vrUnit = #" & mvrUnit & ","
            lSql = lSql & "indSimples = %" & mindSimples & ","
            lSql = lSql & "grauExp = %" & mgrauExp & ","
            lSql = lSql & "codConv0 =$[" & mcodConv0 & "],"
            lSql = lSql & "codConv1 =$[" & mcodConv1 & "],"
            lSql = lSql & "codConv2 =$[" & mcodConv2 & "],"
            lSql = lSql & "codConv3 =$[" & mcodConv3 & "],"
            lSql = lSql & "codConv4 =$[" & mcodConv4 & "],"
            lSql = lSql & "codConv5 =$[" & mcodConv5 & "],"
            lSql = lSql & "codConv6 =$[" & mcodConv6 & "],"
            lSql = lSql & "codConv7 =$[" & mcodConv7 & "],"
            lSql = lSql & "codConv8 =$[" & mcodConv8 & "],"
            lSql = lSql & "codConv9 =$[" & mcodConv9 & "],"
            lSql = lSql & "vrRubr = #" & mvrRubr
            lSql = lSql & " WHERE "
            lSql = lSql & " DataGeracao = @" & mDataGeracao
            lSql = lSql & " AND " & "HoraGeracao =$[" & mHoraGeracao & "]"
            lSql = lSql & " AND " & "CodEmpresa =$[" & mCodEmpresa & "]"
            lSql = lSql & " AND " & "Competencia = %" & mCompetencia
            lSql = lSql & " AND " & "cpfTrab =$[" & mcpfTrab & "]"
            lSql = lSql & " AND " & "ideChavePeriodo =$[" & mideChavePeriodo & "]"
            lSql = lSql & " AND " & "perRef =$[" & mperRef & "]"
            lSql = lSql & " AND " & "ideChaveLocal =$[" & mideChaveLocal & "]"
            lSql = lSql & " AND " & "CodPessoa = %" & mCodPessoa
            lSql = lSql & " AND " & "codRubr =$[" & mcodRubr & "]"
        End If
        With oSQL
            If .CR_Traduz(lSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Retorno 0 is set only after Execute returned without raising an error.
        mRetorno = 0
Retornar: 
        Exit Sub
TrataErro: 
        ' The message includes Erl() as a position reference. Only a vbRetry answer goes back to
        ' Montar; any other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva" & " Lin.: " & Erl(), 0) = vbRetry Then
            Resume Montar
        End If
        mRetorno = 2
        Resume Retornar
    End Sub
	
    ''' <summary>
    ''' Inserts the current fields without a BuscaChave lookup, so a duplicate key surfaces as a
    ''' database error. With mTipoBanco 2 the translated INSERT is only appended to SqlDr, and
    ''' nothing reaches the database until SalvaDireto(9). With other types it runs at once. Call it
    ''' with 9 after the last row to flush or discard the batch.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo TrataErro
        Dim lSql As String = ""
        ' Mode 9 is the flush request and never builds an INSERT from the fields.
        If pModo = 9 Then
            'alteração
            If mTipoBanco = 2 Then
                ' The batch is sent only when it holds more than the bare "Begin" prefix. An empty
                ' batch, or one holding only the prefix, is just cleared.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        SqlDr = SqlDr & "End;"
                    End If
                    mCnx.Execute(SqlDr)
                End If
                mRetorno = 0
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
            Else
                ' For types other than 2 every insert has already run, so the flush only empties
                ' SqlDr.
                mRetorno = 0
                SqlDr = ""
            End If
            'fim alteração
            Exit Sub
        End If
        Dim lModo As Short
        ' Always an insert. lModo is kept so that the Montar retry point rebuilds the same
        ' statement.
        lModo = 1
Montar: 
        If lModo = 1 Then
            ' Same INSERT as in Salva, so both copies must change together when a column is added
            ' or reordered.
            lSql = "INSERT INTO ESO_S1200_REMUN_REC_ITENS_PA("
            lSql = lSql & "DataGeracao,"
            lSql = lSql & "HoraGeracao,"
            lSql = lSql & "CodEmpresa,"
            lSql = lSql & "Competencia,"
            lSql = lSql & "cpfTrab,"
            lSql = lSql & "ideChavePeriodo,"
            lSql = lSql & "perRef,"
            lSql = lSql & "ideEstabLotTpInsc,"
            lSql = lSql & "ideEstabLotNrInsc,"
            lSql = lSql & "ideEstabLotCodLotacao,"
            lSql = lSql & "ideChaveLocal,"
            lSql = lSql & "CodPessoa,"
            lSql = lSql & "matricula,"
            lSql = lSql & "codRubr,"
            lSql = lSql & "ideTabRubr,"
            lSql = lSql & "qtdRubr,"
            lSql = lSql & "fatorRubr,"
            lSql = lSql & "vrUnit,"
            lSql = lSql & "indSimples,"
            lSql = lSql & "grauExp,"
            lSql = lSql & "codConv0,"
            lSql = lSql & "codConv1,"
            lSql = lSql & "codConv2,"
            lSql = lSql & "codConv3,"
            lSql = lSql & "codConv4,"
            lSql = lSql & "codConv5,"
            lSql = lSql & "codConv6,"
            lSql = lSql & "codConv7,"
            lSql = lSql & "codConv8,"
            lSql = lSql & "codConv9,"
            lSql = lSql & "vrRubr)"
            lSql = lSql & " VALUES ("
            If Trim(mDataGeracao) = "" Then
                lSql = lSql & "NULL,"
            Else
                lSql = lSql & "@" & mDataGeracao & ","
            End If
            lSql = lSql & "$[" & mHoraGeracao & "],"
            lSql = lSql & "$[" & mCodEmpresa & "],"
            lSql = lSql & "%" & mCompetencia & ","
            lSql = lSql & "$[" & mcpfTrab & "],"
            lSql = lSql & "$[" & mideChavePeriodo & "],"
            lSql = lSql & "$[" & mperRef & "],"
            lSql = lSql & "%" & mideEstabLotTpInsc & ","
            lSql = lSql & "$[" & mideEstabLotNrInsc & "],"
            lSql = lSql & "$[" & mideEstabLotCodLotacao & "],"
            lSql = lSql & "$[" & mideChaveLocal & "],"
            lSql = lSql & "%" & mCodPessoa & ","
            lSql = lSql & "$[" & mmatricula & "],"
            lSql = lSql & "$[" & mcodRubr & "],"
            lSql = lSql & "$[" & mideTabRubr & "],"
            lSql = lSql & "#" & mqtdRubr & ","
            lSql = lSql & "#" & mfatorRubr & ","
            lSql = lSql & "#" & mvrUnit & ","
            lSql = lSql & "%" & mindSimples & ","
            lSql = lSql & "%" & mgrauExp & ","
            lSql = lSql & "$[" & mcodConv0 & "],"
            lSql = lSql & "$[" & mcodConv1 & "],"
            lSql = lSql & "$[" & mcodConv2 & "],"
            lSql = lSql & "$[" & mcodConv3 & "],"
            lSql = lSql & "$[" & mcodConv4 & "],"
            lSql = lSql & "$[" & mcodConv5 & "],"
            lSql = lSql & "$[" & mcodConv6 & "],"
            lSql = lSql & "$[" & mcodConv7 & "],"
            lSql = lSql & "$[" & mcodConv8 & "],"
            lSql = lSql & "$[" & mcodConv9 & "],"
            lSql = lSql & "#" & mvrRubr & ")"
        End If
        'alteração
        If mTipoBanco <> 2 Then
            With oSQL
                If .CR_Traduz(lSql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS_PA", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
        Else
            With oSQL
                If .CR_Traduz(lSql, False) Then
                    ' Example: after three calls with mTipoBanco 2, SqlDr holds three translated
                    ' INSERTs separated by ";". The next SalvaDireto(9) executes them together.
                    SqlDr = SqlDr & .CR_SQLGerado & ";"
                Else
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS_PA", 0)
                    Exit Sub
                End If
            End With
        End If
        'Fim Alteração
        mRetorno = 0
Retornar: 
        Exit Sub
TrataErro: 
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS_PA" & " Lin.: " & Erl(), 0) = vbRetry Then
            ' For a failed flush, Resume repeats the Execute of the batch itself; for an insert,
            ' the statement is rebuilt at Montar.
            If pModo = 9 Then Resume
            Resume Montar
        End If
        mRetorno = 2
        Resume Retornar
    End Sub
	
	''' <summary>
	''' Copies the current mDset row into the private fields, replacing each NULL with an empty
	''' string or zero so the properties never return DBNull. Double columns pass through
	''' oLib.CR_fFormataValor before being stored. Sets Retorno 0 on success and 1 when there is no
	''' current row, so MontaSet and LeProximo report their outcome through it.
	''' </summary>
	Private Sub sMoveDados()
        On Error GoTo TrataErro
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        With mDset
            If IsDBNull(.Fields("DataGeracao").Value) Then
                mDataGeracao = ""
            Else
                mDataGeracao = .Fields("DataGeracao").Value
            End If
            If IsDBNull(.Fields("HoraGeracao").Value) Then
                mHoraGeracao = ""
            Else
                mHoraGeracao = .Fields("HoraGeracao").Value
            End If
            If IsDBNull(.Fields("CodEmpresa").Value) Then
                mCodEmpresa = ""
            Else
                mCodEmpresa = .Fields("CodEmpresa").Value
            End If
            If IsDBNull(.Fields("Competencia").Value) Then
                mCompetencia = 0
            Else
                mCompetencia = .Fields("Competencia").Value
            End If
            If IsDBNull(.Fields("cpfTrab").Value) Then
                mcpfTrab = ""
            Else
                mcpfTrab = .Fields("cpfTrab").Value
            End If
            If IsDBNull(.Fields("ideChavePeriodo").Value) Then
                mideChavePeriodo = ""
            Else
                mideChavePeriodo = .Fields("ideChavePeriodo").Value
            End If
            If IsDBNull(.Fields("perRef").Value) Then
                mperRef = ""
            Else
                mperRef = .Fields("perRef").Value
            End If
            If IsDBNull(.Fields("ideEstabLotTpInsc").Value) Then
                mideEstabLotTpInsc = 0
            Else
                mideEstabLotTpInsc = .Fields("ideEstabLotTpInsc").Value
            End If
            If IsDBNull(.Fields("ideEstabLotNrInsc").Value) Then
                mideEstabLotNrInsc = ""
            Else
                mideEstabLotNrInsc = .Fields("ideEstabLotNrInsc").Value
            End If
            If IsDBNull(.Fields("ideEstabLotCodLotacao").Value) Then
                mideEstabLotCodLotacao = ""
            Else
                mideEstabLotCodLotacao = .Fields("ideEstabLotCodLotacao").Value
            End If
            If IsDBNull(.Fields("ideChaveLocal").Value) Then
                mideChaveLocal = ""
            Else
                mideChaveLocal = .Fields("ideChaveLocal").Value
            End If
            If IsDBNull(.Fields("CodPessoa").Value) Then
                mCodPessoa = 0
            Else
                mCodPessoa = .Fields("CodPessoa").Value
            End If
            If IsDBNull(.Fields("matricula").Value) Then
                mmatricula = ""
            Else
                mmatricula = .Fields("matricula").Value
            End If
            If IsDBNull(.Fields("codRubr").Value) Then
                mcodRubr = ""
            Else
                mcodRubr = .Fields("codRubr").Value
            End If
            If IsDBNull(.Fields("ideTabRubr").Value) Then
                mideTabRubr = ""
            Else
                mideTabRubr = .Fields("ideTabRubr").Value
            End If
            If IsDBNull(.Fields("qtdRubr").Value) Then
                mqtdRubr = 0
            Else
                mqtdRubr = oLib.CR_fFormataValor(.Fields("qtdRubr").Value)
            End If
            If IsDBNull(.Fields("fatorRubr").Value) Then
                mfatorRubr = 0
            Else
                mfatorRubr = oLib.CR_fFormataValor(.Fields("fatorRubr").Value)
            End If
            If IsDBNull(.Fields("vrUnit").Value) Then
                mvrUnit = 0
            Else
                mvrUnit = oLib.CR_fFormataValor(.Fields("vrUnit").Value)
            End If
            If IsDBNull(.Fields("vrRubr").Value) Then
                mvrRubr = 0
            Else
                mvrRubr = oLib.CR_fFormataValor(.Fields("vrRubr").Value)
            End If
            If IsDBNull(.Fields("indSimples").Value) Then
                mindSimples = 0
            Else
                mindSimples = .Fields("indSimples").Value
            End If
            If IsDBNull(.Fields("grauExp").Value) Then
                mgrauExp = 0
            Else
                mgrauExp = .Fields("grauExp").Value
            End If
            If IsDBNull(.Fields("codConv0").Value) Then
                mcodConv0 = ""
            Else
                mcodConv0 = .Fields("codConv0").Value
            End If
            If IsDBNull(.Fields("codConv1").Value) Then
                mcodConv1 = ""
            Else
                mcodConv1 = .Fields("codConv1").Value
            End If
            If IsDBNull(.Fields("codConv2").Value) Then
                mcodConv2 = ""
            Else
                mcodConv2 = .Fields("codConv2").Value
            End If
            If IsDBNull(.Fields("codConv3").Value) Then
                mcodConv3 = ""
            Else
                mcodConv3 = .Fields("codConv3").Value
            End If
            If IsDBNull(.Fields("codConv4").Value) Then
                mcodConv4 = ""
            Else
                mcodConv4 = .Fields("codConv4").Value
            End If
            If IsDBNull(.Fields("codConv5").Value) Then
                mcodConv5 = ""
            Else
                mcodConv5 = .Fields("codConv5").Value
            End If
            If IsDBNull(.Fields("codConv6").Value) Then
                mcodConv6 = ""
            Else
                mcodConv6 = .Fields("codConv6").Value
            End If
            If IsDBNull(.Fields("codConv7").Value) Then
                mcodConv7 = ""
            Else
                mcodConv7 = .Fields("codConv7").Value
            End If
            If IsDBNull(.Fields("codConv8").Value) Then
                mcodConv8 = ""
            Else
                mcodConv8 = .Fields("codConv8").Value
            End If
            If IsDBNull(.Fields("codConv9").Value) Then
                mcodConv9 = ""
            Else
                mcodConv9 = .Fields("codConv9").Value
            End If
        End With
        mRetorno = 0
        Exit Sub
TrataErro: 
        ' An error part-way through leaves the earlier columns of this row already copied and the
        ' later ones holding their previous values.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub
	
    ''' <summary>
    ''' Deletes the row matching all ten key properties without first checking that it exists, so a
    ''' key that matches nothing still ends with Retorno 0. It doesn't check mCnx or BDClasse
    ''' itself; a missing connection surfaces through TrataErro as Retorno 2.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        Dim lSql As String = ""
        lSql = "DELETE FROM ESO_S1200_REMUN_REC_ITENS_PA"
        lSql = lSql & " WHERE "
        lSql = lSql & " DataGeracao = @" & mDataGeracao
        lSql = lSql & " AND " & "HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql & " AND " & "CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql & " AND " & "Competencia = %" & mCompetencia
        lSql = lSql & " AND " & "cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql & " AND " & "ideChavePeriodo =$[" & mideChavePeriodo & "]"
        lSql = lSql & " AND " & "perRef =$[" & mperRef & "]"
        lSql = lSql & " AND " & "ideChaveLocal =$[" & mideChaveLocal & "]"
        lSql = lSql & " AND " & "CodPessoa = %" & mCodPessoa
        lSql = lSql & " AND " & "codRubr =$[" & mcodRubr & "]"
        With oSQL
            If .CR_Traduz(lSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
TrataErro: 
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
	
    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row. Retorno 1 marks the end of
    ''' the set, which tells a caller's loop to stop. With On Error Resume Next, a failing MoveNext
    ''' raises nothing, and the EOF check decides the result.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        sMoveDados()
    End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Drops the references to the recordset and the connection; neither is closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Releases the recordset and connection references through Class_Terminate_VB6 and tells the
    ''' garbage collector no finalizer run is needed.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
