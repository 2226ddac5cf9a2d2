Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds one row of ESO_S1260_MENSAL_COM_PRODUCAO in private fields and runs every query on that
''' table. MontaSet opens a set and copies its first row into the fields, and LeProximo walks the
''' remaining rows. To write a row, call BuscaChave first, then Salva. SetTotal and SetTotalProd
''' write grouped sums of vlrBruto back into the stored rows. Exclui and ExcluiGeral delete rows.
''' Each statement is built as marked-up text and passed through CR77Lib.oSQL.CR_Traduz, and only
''' the text it generates is executed on mCnx.
''' </summary>
Class o77ESOS1260ComProd
	Implements IDisposable
	
	
	'=== DECLARACOES LOCAIS =================================================================
	
	Private Const ctObj As String = "o77ESOS1260ComProd"
	
	''' <summary>
	''' Set by BuscaChave. It is True when the key fields matched at least one row, and Salva uses
	''' it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Becomes True only after a BuscaChave whose query actually ran. Salva refuses to run (error
	''' 1024) while it is False, and an error inside BuscaChave resets it to False.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Status read through Retorno: 0 is success, 1 means no row was found or the end of the set
	''' was reached, and 2 is an error that was already reported through CR_ExibeErros. BuscaChave
	''' and VerifExistenciaRecAnterior report through their Boolean result and do not change it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' False narrows MontaSet, BuscaChave, SetTotal and SetTotalProd to one filial, producer, buyer
	''' or invoice. True makes them cover the whole generation of the company and competence.
	''' Assigning BDConexao turns it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' -1 means BDClasse was never assigned. While it stays -1, MontaSet, SetTotal, SetTotalProd,
	''' BuscaChave and VerifExistenciaRecAnterior stop with error 1020. A value of 1 removes one
	''' receipt filter in VerifExistenciaRecAnterior.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	' - Declaracoes das Variaveis de campos da Tabela

Private mDataGeracao As Object
''' <summary>
''' Together with mDataGeracao above and the next three fields, these values form the common WHERE
''' prefix of MontaSet, BuscaChave, Salva's UPDATE and Exclui. ExcluiGeral and
''' VerifExistenciaRecAnterior filter only by company and competence plus their own columns.
''' </summary>
Private mHoraGeracao As String = ""
Private mCodEmpresa As String = ""
Private mCompetencia As Integer
Private mNroFilial As Short
Private mIndExportacao As String = ""
Private mExportado As String = ""
Private mEvento As String = ""
Private midEvento As String = ""
Private mindRetificacao As Short
Private mnrRecibo As String = ""
Private mindApuracao As Short
Private mperApuracao As String = ""
Private mtpAmb As Short
Private mprocEmi As Short
Private mindSegmento As Short
Private mverProc As String = ""
Private mtpInscricao As Short
Private mnrInscricao As String = ""
Private mInscricaoEmp As String = ""
Private mtpInscricaoProd As Short
Private mnrInscricaoProd As String = ""
Private mInscricaoProd As String = ""
Private mtpInscAdquirente As Short
Private mnrInscAdquirente As String = ""
Private mInscricaoAdquirente As String = ""
Private mnomeAdquirente As String = ""
Private mindComercializacao As Short
Private mvlrTotalComercializacaoProd As Double
Private mvlrComercializacao As Double
Private mserieNF As String = ""
Private mnumDoctoNF As String = ""
''' <summary>
''' Declared as Object so it can hold either a date or "". sMoveDados stores "" for a null column,
''' and Salva writes a blank value as NULL.
''' </summary>
Private mdtEmissaoNF As Object
Private mvlrBruto As Double
Private mvlrContribDescPR As Double
Private mvlrGilratDescPR As Double
Private mvlrSenarDescPR As Double
Private mvrCPSusp As Double
Private mvrRatSusp As Double
Private mvrSenarSusp As Double
Private mtpProc As Short
''' <summary>
''' Filled from the database by sMoveDados and inserted by Salva. Salva's UPDATE branch does not
''' write it.
''' </summary>
Private mnrReciboRetorno As String = ""
Private mnrProcJud As String = ""
Private mcodSuspProcJud As String = ""

' - Propriedades de Acesso às variaveis de campos da Tabela


Public Property serieNF() As String
Get
Return mserieNF
End Get
Set(ByVal vNewValue As String)
mserieNF = vNewValue
End Set
End Property

Public Property CodEmpresa() As String
Get
Return mCodEmpresa
End Get
Set(ByVal vNewValue As String)
mCodEmpresa = vNewValue
End Set
End Property

Public Property DataGeracao() As Object
Get
Return mDataGeracao
End Get
Set(ByVal vNewValue As Object)
mDataGeracao = vNewValue
End Set
End Property

Public Property HoraGeracao() As String
Get
Return mHoraGeracao
End Get
Set(ByVal vNewValue As String)
mHoraGeracao = vNewValue
End Set
End Property

Public Property Competencia() As Integer
Get
Return mCompetencia
End Get
Set(ByVal vNewValue As Integer)
mCompetencia = vNewValue
End Set
End Property

Public Property NroFilial() As Short
Get
Return mNroFilial
End Get
Set(ByVal vNewValue As Short)
mNroFilial = vNewValue
End Set
End Property

Public Property IndExportacao() As String
Get
Return mIndExportacao
End Get
Set(ByVal vNewValue As String)
mIndExportacao = vNewValue
End Set
End Property

Public Property Exportado() As String
Get
Return mExportado
End Get
Set(ByVal vNewValue As String)
mExportado = vNewValue
End Set
End Property

Public Property Evento() As String
Get
Return mEvento
End Get
Set(ByVal vNewValue As String)
mEvento = vNewValue
End Set
End Property

Public Property idEvento() As String
Get
Return midEvento
End Get
Set(ByVal vNewValue As String)
midEvento = vNewValue
End Set
End Property

Public Property indRetificacao() As Short
Get
Return mindRetificacao
End Get
Set(ByVal vNewValue As Short)
mindRetificacao = vNewValue
End Set
End Property

Public Property nrRecibo() As String
Get
Return mnrRecibo
End Get
Set(ByVal vNewValue As String)
mnrRecibo = vNewValue
End Set
End Property

Public Property indApuracao() As Short
Get
Return mindApuracao
End Get
Set(ByVal vNewValue As Short)
mindApuracao = vNewValue
End Set
End Property

Public Property perApuracao() As String
Get
Return mperApuracao
End Get
Set(ByVal vNewValue As String)
mperApuracao = vNewValue
End Set
End Property

Public Property tpAmb() As Short
Get
Return mtpAmb
End Get
Set(ByVal vNewValue As Short)
mtpAmb = vNewValue
End Set
End Property

Public Property procEmi() As Short
Get
Return mprocEmi
End Get
Set(ByVal vNewValue As Short)
mprocEmi = vNewValue
End Set
End Property

Public Property indSegmento() As Short
Get
Return mindSegmento
End Get
Set(ByVal vNewValue As Short)
mindSegmento = vNewValue
End Set
End Property

Public Property verProc() As String
Get
Return mverProc
End Get
Set(ByVal vNewValue As String)
mverProc = vNewValue
End Set
End Property

Public Property tpInscricao() As Short
Get
Return mtpInscricao
End Get
Set(ByVal vNewValue As Short)
mtpInscricao = vNewValue
End Set
End Property

Public Property nrInscricao() As String
Get
Return mnrInscricao
End Get
Set(ByVal vNewValue As String)
mnrInscricao = vNewValue
End Set
End Property

Public Property InscricaoEmp() As String
Get
Return mInscricaoEmp
End Get
Set(ByVal vNewValue As String)
mInscricaoEmp = vNewValue
End Set
End Property

Public Property tpInscricaoProd() As Short
Get
Return mtpInscricaoProd
End Get
Set(ByVal vNewValue As Short)
mtpInscricaoProd = vNewValue
End Set
End Property

Public Property nrInscricaoProd() As String
Get
Return mnrInscricaoProd
End Get
Set(ByVal vNewValue As String)
mnrInscricaoProd = vNewValue
End Set
End Property

Public Property InscricaoProd() As String
Get
Return mInscricaoProd
End Get
Set(ByVal vNewValue As String)
mInscricaoProd = vNewValue
End Set
End Property

Public Property tpInscAdquirente() As Short
Get
Return mtpInscAdquirente
End Get
Set(ByVal vNewValue As Short)
mtpInscAdquirente = vNewValue
End Set
End Property

Public Property nrInscAdquirente() As String
Get
Return mnrInscAdquirente
End Get
Set(ByVal vNewValue As String)
mnrInscAdquirente = vNewValue
End Set
End Property

Public Property InscricaoAdquirente() As String
Get
Return mInscricaoAdquirente
End Get
Set(ByVal vNewValue As String)
mInscricaoAdquirente = vNewValue
End Set
End Property

Public Property nomeAdquirente() As String
Get
Return mnomeAdquirente
End Get
Set(ByVal vNewValue As String)
mnomeAdquirente = vNewValue
End Set
End Property

Public Property indComercializacao() As Short
Get
Return mindComercializacao
End Get
Set(ByVal vNewValue As Short)
mindComercializacao = vNewValue
End Set
End Property

Public Property vlrTotalComercializacaoProd() As Double
Get
Return mvlrTotalComercializacaoProd
End Get
Set(ByVal vNewValue As Double)
mvlrTotalComercializacaoProd = vNewValue
End Set
End Property

Public Property vlrComercializacao() As Double
Get
Return mvlrComercializacao
End Get
Set(ByVal vNewValue As Double)
mvlrComercializacao = vNewValue
End Set
End Property

Public Property vrCPSusp() As Double
Get
Return mvrCPSusp
End Get
Set(ByVal vNewValue As Double)
mvrCPSusp = vNewValue
End Set
End Property

Public Property vrRatSusp() As Double
Get
Return mvrRatSusp
End Get
Set(ByVal vNewValue As Double)
mvrRatSusp = vNewValue
End Set
End Property

Public Property vrSenarSusp() As Double
Get
Return mvrSenarSusp
End Get
Set(ByVal vNewValue As Double)
mvrSenarSusp = vNewValue
End Set
End Property

Public Property tpProc() As Short
Get
Return mtpProc
End Get
Set(ByVal vNewValue As Short)
mtpProc = vNewValue
End Set
End Property

Public Property nrProcJud() As String
Get
Return mnrProcJud
End Get
Set(ByVal vNewValue As String)
mnrProcJud = vNewValue
End Set
End Property

''' <summary>
''' The setter stores the caller's connection and also sets mTotalSet to True. A caller that wants
''' keyed, single-row queries must therefore assign TotalSet = False after assigning the connection.
''' </summary>
Public Property BDConexao() As ADODB.Connection
Get
Return mCnx
End Get
Set(ByVal vnew As ADODB.Connection)
mCnx = New ADODB.Connection
mCnx = vnew
mTotalSet = True
End Set
End Property
''' <summary>
''' Read it after each Sub call. The values are 0, 1 and 2 as described for mRetorno.
''' </summary>
Public ReadOnly Property Retorno() As Short
Get
Return mRetorno
End Get
End Property
''' <summary>
''' Assigning True makes the following queries span the whole generation of the company and
''' competence instead of a single key.
''' </summary>
Public WriteOnly Property TotalSet() As Boolean
Set(ByVal vNewValue As Boolean)
mTotalSet = vNewValue
End Set
End Property

''' <summary>
''' Must be assigned (any value other than -1) before the query methods will run. When it is 1,
''' VerifExistenciaRecAnterior omits its extra comparison on nrReciboRetorno.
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
''' Opens mDset on the current key and loads the first row into the fields, leaving mRetorno at 0.
''' If nothing matches, mRetorno is 1; a missing connection, unset BDClasse, failed translation or
''' runtime error gives 2. In total mode the set is ordered, so repeated LeProximo calls visit rows
''' grouped by filial, employer, producer, period, buyer and invoice.
''' </summary>
Public Sub MontaSet()
Dim xSQL As String = ""
On Error GoTo MontaSet_Erro

	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	If mTipoBanco = -1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	' Drops any earlier cursor, so a LeProximo loop already running over the old set cannot
	' continue after this call.
	mDset = Nothing
	mDset = New ADODB.Recordset
    xSQL = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
	xSQL = xSQL & " WHERE "
	' Values go into the text with markers that follow the field types. Dates are prefixed with @,
	' Short and Integer values with %, Double values with #, and strings are wrapped in $[...].
	' CR_Traduz turns the marked text into the SQL that is executed.
	xSQL = xSQL & " DataGeracao = @" & mDataGeracao
	xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	xSQL = xSQL & " AND Competencia = %" & mCompetencia
	xSQL = xSQL & " AND NroFilial = %" & mNroFilial
      ' The global flag is consumed here. It is reset to False only when a non-empty idEvento was
      ' used, so the restriction applies to this one open and later opens are not limited to the
      ' event.
      If (CR77LibWS_eSocial.gAbrirSomenteEvento) And (midEvento <> "") Then
	     xSQL = xSQL & " AND Idevento =$[" & midEvento & "]"
         CR77LibWS_eSocial.gAbrirSomenteEvento = False
      End If
	' Without total mode the set is narrowed to one producer, buyer and invoice and is left
	' unordered. Total mode adds no extra filter, only the ordering used for sequential reading.
	If Not mTotalSet Then
	    xSQL = xSQL & " AND NroFilial = %" & mNroFilial
    	xSQL = xSQL & " AND InscricaoProd =$[" & mInscricaoProd & "]"
    	xSQL = xSQL & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
	    xSQL = xSQL & " AND serieNF =$[" & mserieNF & "]"
    	xSQL = xSQL & " AND numDoctoNF =$[" & mnumDoctoNF & "]"
	Else
		xSQL = xSQL & " Order By NroFilial,InscricaoEmp,InscricaoProd, indApuracao,perApuracao,InscricaoAdquirente ASC,serieNF,numDoctoNF ASC"
	End If 
	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	' The statement runs only if translation succeeds. Otherwise the translator's message and
	' generated text are shown together with error 1019, and mRetorno becomes 2.
	If oSQL.CR_Traduz(xSQL, False) Then
		mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
	End If
	oSQL = Nothing
	' On a non-empty set the first row is copied into the fields at once. Callers read the
	' properties immediately and use LeProximo for the next rows.
	If mDset.EOF Then
		mRetorno = 1
	Else
		Call sMoveDados()
	End If
	Exit Sub

MontaSet_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
	mRetorno = 2
End Sub


''' <summary>
''' Runs two grouped passes over the rows of one generation (DataGeracao, HoraGeracao, CodEmpresa,
''' Competencia). The first writes sums of vlrBruto into vlrTotalComercializacaoProd. The second
''' assigns a fresh IdEvento to each employer, producer and period group. It reuses mDset, so any
''' open MontaSet cursor is lost. mRetorno becomes 1 if a pass finds no rows, and 0 only after both
''' loops finish.
''' </summary>
Public Sub SetTotal()
Dim c_SQL As String = ""
Dim r_SQL As String = ""
On Error GoTo SetTotal_Erro

	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	If mTipoBanco = -1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	mDset = Nothing
	mDset = New ADODB.Recordset
	c_SQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, "
    c_SQL = c_SQL & " sum(vlrBruto) as vCom"
    c_SQL = c_SQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    c_SQL = c_SQL & " WHERE "
    c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
    c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
    ' In total mode every filial and producer of the generation is processed. Otherwise only the
    ' current NroFilial and InscricaoProd are processed.
    If Not mTotalSet Then
        c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
        c_SQL = c_SQL & " AND InscricaoProd =$[" & mInscricaoProd & "]"
    End If
    c_SQL = c_SQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao, indComercializacao"
    c_SQL = c_SQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao, indComercializacao"
	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
    If oSQL.CR_Traduz(c_SQL, False) Then
        mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
    Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
    End If
	oSQL = Nothing
	If mDset.EOF Then
		mRetorno = 1
		Exit Sub
	End If
	' Each grouped row drives one UPDATE whose WHERE repeats that group's columns, so every stored
	' row of the group receives the same sum. For example, two rows with vlrBruto 100 and 250 in
	' the same group and indComercializacao both get 350.
	Do while not mDset.EOF
	    r_SQL = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
	    ' The sum is written with the Double marker. A group whose vlrBruto values are all null
	    ' sums to null, and that null goes into the text as written.
	    r_SQL = r_SQL & "vlrTotalComercializacaoProd = #" & mDset("vCom").Value
	    r_SQL = r_SQL & " WHERE "
	    r_SQL = r_SQL & " DataGeracao = @" & mDataGeracao
	    r_SQL = r_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	    r_SQL = r_SQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
	    r_SQL = r_SQL & " AND Competencia = %" & mDset("Competencia").Value
	    r_SQL = r_SQL & " AND NroFilial = %" & mDset("NroFilial").Value
	    r_SQL = r_SQL & " AND perApuracao =$[" & mDset("perApuracao").Value & "]"
	    r_SQL = r_SQL & " AND InscricaoEmp =$[" & mDset("InscricaoEmp").Value & "]"
	    r_SQL = r_SQL & " AND InscricaoProd =$[" & mDset("InscricaoProd").Value & "]"
	    r_SQL = r_SQL & " AND indComercializacao = %" & mDset("indComercializacao").Value
	    Dim oSQL_R As CRSql80.CRSql = CR77Lib.oSQL
	    If oSQL_R.CR_Traduz(r_SQL, False) Then
	    	mCnx.Execute(oSQL_R.CR_SQLGerado, , -1)
    	Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL_R.CR_MsgErro & vbCrLf & oSQL_R.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
	Exit Sub
	    End If
	    oSQL_R = Nothing
	    mDset.MoveNext()
    Loop

    ' The second grouping drops indComercializacao, so one IdEvento covers all commercialization
    ' kinds of a producer in a period.
    c_SQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao,  "
    c_SQL = c_SQL & " sum(vlrBruto) as vCom"
    c_SQL = c_SQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    c_SQL = c_SQL & " WHERE "
    c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
    c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
    If Not mTotalSet Then
        c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
        c_SQL = c_SQL & " AND InscricaoProd =$[" & mInscricaoProd & "]"
    End If
    c_SQL = c_SQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao"
    c_SQL = c_SQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd,  perApuracao"
	Dim oSQL_T As CRSql80.CRSql = CR77Lib.oSQL
    If oSQL_T.CR_Traduz(c_SQL, False) Then
        mDset = mCnx.Execute(oSQL_T.CR_SQLGerado, , 0)
    Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL_T.CR_MsgErro & vbCrLf & oSQL_T.CR_SQLGerado, 16, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
    End If
	oSQL_T = Nothing
	If mDset.EOF Then
		mRetorno = 1
		Exit Sub
	End If
	Do while not mDset.EOF
        ' CR_f77GetIdEvento is called once per group and receives this object's tpInscricao and
        ' nrInscricao, not values taken from the grouped row. Those fields must hold the intended
        ' employer before the call.
        Dim hIdEvento As String = CR77Lib.oModObj.CR_f77GetIdEvento(VB.Val(mtpInscricao), mnrInscricao, "S-1260")
        r_SQL = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
        r_SQL = r_SQL & " IdEvento =$[" & hIdEvento & "] "
        r_SQL = r_SQL & " WHERE "
        r_SQL = r_SQL & " DataGeracao = @" & mDataGeracao
        r_SQL = r_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        r_SQL = r_SQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
        r_SQL = r_SQL & " AND Competencia = %" & mDset("Competencia").Value
        r_SQL = r_SQL & " AND NroFilial = %" & mDset("NroFilial").Value
        r_SQL = r_SQL & " AND perApuracao =$[" & mDset("perApuracao").Value & "]"
        r_SQL = r_SQL & " AND InscricaoEmp =$[" & mDset("InscricaoEmp").Value & "]"
        r_SQL = r_SQL & " AND InscricaoProd =$[" & mDset("InscricaoProd").Value & "]"
        Dim oSQL_R As CRSql80.CRSql = CR77Lib.oSQL
        If oSQL_R.CR_Traduz(r_SQL, False) Then
            mCnx.Execute(oSQL_R.CR_SQLGerado, , -1)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL_R.CR_MsgErro & vbCrLf & oSQL_R.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        oSQL_R = Nothing
        mDset.MoveNext()
    Loop

' Reached only when both passes complete. Any translation failure inside a loop leaves earlier
' groups already updated and returns 2.
mRetorno = 0
Exit Sub

SetTotal_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
	mRetorno = 2
End Sub
''' <summary>
''' Sums vlrBruto per employer, producer, period, commercialization kind and buyer, and writes the
''' result into vlrComercializacao of every row in that group. It reuses mDset like SetTotal, and
''' mRetorno is 1 when no rows match, 0 on success and 2 on failure.
''' </summary>
Public Sub SetTotalProd()
Dim c_SQL As String = ""
On Error GoTo SetTotalProd_Erro

    If mCnx Is Nothing Then
        Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If
    If mTipoBanco = -1 Then
        Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
        mRetorno = 2
        Exit Sub
    End If
    mDset = Nothing
    mDset = New ADODB.Recordset
    c_SQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente, "
    c_SQL = c_SQL & " sum(vlrBruto) as vBr"
    c_SQL = c_SQL & " FROM ESO_S1260_MENSAL_COM_PRODUCAO"
    c_SQL = c_SQL & " WHERE "
    c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
    c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
    ' Outside total mode the sums are limited to one filial, employer, producer and buyer. In
    ' total mode the whole generation of the company and competence is processed.
    If Not mTotalSet Then
        c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
        c_SQL = c_SQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
        c_SQL = c_SQL & " AND InscricaoProd =$[" & mInscricaoProd & "]"
        c_SQL = c_SQL & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
    End If
    c_SQL = c_SQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente"
    c_SQL = c_SQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoProd, perApuracao, indComercializacao, InscricaoAdquirente"
    Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
    If oSQL.CR_Traduz(c_SQL, False) Then
        mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
    Else
        Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End If
    oSQL = Nothing
    If mDset.EOF Then
        mRetorno = 1
        Exit Sub
    End If
    ' Example: the same buyer has invoices with vlrBruto 40 and 60 under one producer, period and
    ' kind. Both rows receive vlrComercializacao 100, while rows for other buyers keep their own
    ' sums.
    Do while not mDset.EOF
        c_SQL = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
        c_SQL = c_SQL & " vlrComercializacao = #" & mDset("vBr").Value
        c_SQL = c_SQL & " WHERE "
        c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
        c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        ' Uses mCodEmpresa instead of the grouped column. The SELECT already filtered on
        ' mCodEmpresa, so both hold the same value.
        c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        c_SQL = c_SQL & " AND Competencia = %" & mDset("Competencia").Value
        c_SQL = c_SQL & " AND NroFilial = %" & mDset("NroFilial").Value
        c_SQL = c_SQL & " AND InscricaoEmp =$[" & mDset("InscricaoEmp").Value & "]"
        c_SQL = c_SQL & " AND indComercializacao = %" & mDset("indComercializacao").Value
        c_SQL = c_SQL & " AND InscricaoProd =$[" & mDset("InscricaoProd").Value & "]"
        c_SQL = c_SQL & " AND perApuracao =$[" & mDset("perApuracao").Value & "]"
        c_SQL = c_SQL & " AND InscricaoAdquirente =$[" & mDset("InscricaoAdquirente").Value & "]"
        Dim oSQL_R As CRSql80.CRSql = CR77Lib.oSQL
        If oSQL_R.CR_Traduz(c_SQL, False) Then
            mCnx.Execute(oSQL_R.CR_SQLGerado, , -1)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL_R.CR_MsgErro & vbCrLf & oSQL_R.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If
        oSQL_R = Nothing
        mDset.MoveNext()
    Loop
mRetorno = 0
Exit Sub

SetTotalProd_Erro:
    Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2
End Sub

''' <summary>
''' Checks whether a row exists for the current key and records the outcome in mChaveExiste and
''' mBuscaChave, which Salva needs. Outside total mode the key also includes producer, buyer,
''' serieNF and numDoctoNF. In total mode any row of the filial in that generation counts. Call it
''' again whenever key fields change, because Salva relies on the last result.
''' </summary>
Public Function BuscaChave() As Boolean
	Dim c_SQL As String = ""
	On Error GoTo BuscaChave_Erro
	mBuscaChave = False
	BuscaChave= False
	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If

	c_SQL = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
	c_SQL = c_SQL & " WHERE "
	c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
	c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
	c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
	If Not mTotalSet Then
		c_SQL = c_SQL & " AND InscricaoProd =$[" & mInscricaoProd & "]"
		c_SQL = c_SQL & " AND InscricaoAdquirente =$[" & mInscricaoAdquirente & "]"
		c_SQL = c_SQL & " AND serieNF =$[" & mserieNF & "]"
		c_SQL = c_SQL & " AND numDoctoNF =$[" & mnumDoctoNF & "]"
	End If 
	' A local recordset keeps this lookup from disturbing mDset, so it can run between LeProximo
	' calls.
	Dim lDset as ADODB.Recordset
	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	If oSQL.CR_Traduz(c_SQL, False) Then
		lDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
		' On a translation failure the function leaves through the common exit with lDset still
		' Nothing. It returns False and mBuscaChave stays False.
		GoTo BuscaChave_Fim
	End If
	oSQL = Nothing
	If lDset.EOF Then
		mChaveExiste = False
		BuscaChave = False
	Else
		mChaveExiste = True
		BuscaChave = True
	End If
	mBuscaChave = True
BuscaChave_Fim:
	' Only an open recordset is closed, which covers both the translation-failure path and the
	' error path that resumes here.
	If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
	lDset = Nothing
	Exit Function

BuscaChave_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
	mBuscaChave = False
	BuscaChave = False
	Resume BuscaChave_Fim
End Function
 
''' <summary>
''' Deletes every row of the company, competence, indApuracao and perApuracao, across all generation
''' dates and times, filials and export states. Unlike the other methods it does not check mCnx or
''' mTipoBanco first, so a missing connection reaches the error handler and sets mRetorno to 2.
''' </summary>
Public Sub ExcluiGeral()
Dim lSQL as String
On Error GoTo ExcluiGeral_Erro

	lSQL = "DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & mCompetencia
		lSQL = lSQL & " AND indApuracao = %" & mindApuracao
		lSQL = lSQL & " AND perApuracao =$[" & mperApuracao & "]"

	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	If oSQL.CR_Traduz(lSQL, False) Then
		mCnx.Execute(oSQL.CR_SQLGerado, , -1)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End If
	oSQL = Nothing
	mRetorno = 0
	Exit Sub
ExcluiGeral_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
	mRetorno = 2
End Sub

''' <summary>
''' Looks for the most recent exported row of the company and competence in the current eSocial
''' environment that carries a return receipt. It returns True and that receipt only when the newest
''' such row has Exportado "S". If the newest is "E", the result is False even when an older "S" row
''' exists.
''' </summary>
Public Function VerifExistenciaRecAnterior (ByRef pnrReciboRetorno as string) as Boolean
Dim c_SQL As String = ""
On Error GoTo VerifExistenciaRecAnterior_Erro
	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
		Exit Function
	End If
	If mTipoBanco = -1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
		Exit Function
	End If
	' The ByRef argument is cleared only after the connection and BDClasse checks pass. If either
	' check fails, the caller's variable keeps its previous value and the result is False.
	pnrReciboRetorno = ""
	VerifExistenciaRecAnterior = False
	c_SQL = "SELECT * FROM ESO_S1260_MENSAL_COM_PRODUCAO"
	c_SQL = c_SQL & " WHERE "
    c_SQL = c_SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
    c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
    ' Both "S" and "E" rows take part in the ordering, so an "E" row newer than every "S" row
    ' decides the outcome.
    c_SQL = c_SQL & " AND (Exportado = $[S] OR Exportado = $[E])"
    c_SQL = c_SQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
    c_SQL = c_SQL & " AND nrReciboRetorno Is not Null"
    ' With mTipoBanco equal to 1, only the Is not Null test filters the receipt column. Any other
    ' value also excludes rows whose receipt equals the literal compared here.
    If mTipoBanco <> 1 Then
        c_SQL = c_SQL & " AND nrReciboRetorno <> $[@@]"
    End If
    ' Newest generation first, and within the same date and time the highest receipt first. Only
    ' this first row is examined.
    c_SQL = c_SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
	Dim lDSet As ADODB.Recordset
	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	If oSQL.CR_Traduz(c_SQL, False) Then
		lDSet = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
		GoTo VerifExistenciaRecAnterior_Fim
	End If
	oSQL = Nothing
	If Not lDset.EOF Then
		' Prefixing "" turns the receipt value into a String, whatever the recordset returns.
		If lDset("Exportado").Value = "S" Then
			pnrReciboRetorno = "" & lDset("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = true
		End If
	End If
VerifExistenciaRecAnterior_Fim:
	Ldset = Nothing
	Exit Function
VerifExistenciaRecAnterior_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
	VerifExistenciaRecAnterior = False
	Resume VerifExistenciaRecAnterior_Fim
End Function

''' <summary>
''' pModo 1 asks for an INSERT, and any other value asks for an UPDATE. The request must agree with
''' the last BuscaChave: inserting over an existing key fails with error 15, and updating a missing
''' key fails with error 45. Both set mRetorno to 2 without touching the table.
''' </summary>
Public Sub Salva(ByVal pModo As Short)
Dim c_SQL As String = ""
On Error GoTo Salva_Erro

	If Not mBuscaChave Then
		Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
		mRetorno = 2
		Exit Sub
	End If
	
	Dim lModo As Short
	If Not mChaveExiste Then
		If pModo = 1 Then
			lModo = 1
		Else
			Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
	Else
		If pModo = 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		Else
			lModo = 0
		End If
	End If

' The error handler can jump back here, so the statement is rebuilt from the current field values
' before it is retried.
Salva_Monta:
	If lModo = 1 Then

		c_SQL = "INSERT INTO ESO_S1260_MENSAL_COM_PRODUCAO("
    	c_SQL = c_SQL & "DataGeracao,"
    	c_SQL = c_SQL & "HoraGeracao,"
    	c_SQL = c_SQL & "CodEmpresa,"
    	c_SQL = c_SQL & "Competencia,"
    	c_SQL = c_SQL & "NroFilial,"
    	c_SQL = c_SQL & "IndExportacao,"
        c_SQL = c_SQL & "Exportado,"
        c_SQL = c_SQL & "Evento,"
        c_SQL = c_SQL & "idEvento,"
        c_SQL = c_SQL & "indRetificacao,"
        c_SQL = c_SQL & "nrRecibo,"
        c_SQL = c_SQL & "indApuracao,"
        c_SQL = c_SQL & "perApuracao,"
        c_SQL = c_SQL & "tpAmb,"
        c_SQL = c_SQL & "procEmi,"
        c_SQL = c_SQL & "verProc,"
        c_SQL = c_SQL & "tpInscricao,"
        c_SQL = c_SQL & "nrInscricao,"
        c_SQL = c_SQL & "InscricaoEmp,"
        c_SQL = c_SQL & "tpInscricaoProd,"
        c_SQL = c_SQL & "nrInscricaoProd,"
        c_SQL = c_SQL & "InscricaoProd,"
        c_SQL = c_SQL & "tpInscAdquirente,"
        c_SQL = c_SQL & "nrInscAdquirente,"
        c_SQL = c_SQL & "InscricaoAdquirente,"
        c_SQL = c_SQL & "nomeAdquirente,"
        c_SQL = c_SQL & "indComercializacao,"
        c_SQL = c_SQL & "vlrTotalComercializacaoProd,"
        c_SQL = c_SQL & "vlrComercializacao, "
        c_SQL = c_SQL & "serieNF,"
        c_SQL = c_SQL & "numDoctoNF,"
        c_SQL = c_SQL & "dtEmissaoNF,"
        c_SQL = c_SQL & "vlrBruto,"
        c_SQL = c_SQL & "vlrContribDescPR,"
        c_SQL = c_SQL & "vlrGilratDescPR,"
        c_SQL = c_SQL & "vlrSenarDescPR,"
        c_SQL = c_SQL & "TpProc, "
        c_SQL = c_SQL & "vrCPSusp, "
        c_SQL = c_SQL & "vrRatSusp, "
        c_SQL = c_SQL & "vrSenarSusp, "
        c_SQL = c_SQL & "nrProcJud, "
        c_SQL = c_SQL & "codSuspProcJud,"
        c_SQL = c_SQL & "nrReciboRetorno) "
        c_SQL = c_SQL & " VALUES ("
		' A blank DataGeracao, such as the "" sMoveDados stores for a null column, is inserted as
		' NULL. Otherwise it uses the date marker. dtEmissaoNF below follows the same rule.
		If Trim(CStr(mDataGeracao)) = "" Then
			c_SQL = c_SQL & "NULL,"
		Else
			c_SQL = c_SQL & "@" & mDataGeracao & ","
		End If
		c_SQL = c_SQL & "$[" & mHoraGeracao & "],"
		c_SQL = c_SQL & "$[" & mCodEmpresa & "],"
		c_SQL = c_SQL & "%" & mCompetencia & ","
		c_SQL = c_SQL & "%" & mNroFilial & ","
		c_SQL = c_SQL & "$[" & mIndExportacao & "],"
        c_SQL = c_SQL & "$[" & mExportado & "],"
        c_SQL = c_SQL & "$[" & mEvento & "],"
        c_SQL = c_SQL & "$[" & midEvento & "],"
        c_SQL = c_SQL & "%" & mindRetificacao & ","
        c_SQL = c_SQL & "$[" & mnrRecibo & "],"
        c_SQL = c_SQL & "%" & mindApuracao & ","
        c_SQL = c_SQL & "$[" & mperApuracao & "],"
        c_SQL = c_SQL & "%" & mtpAmb & ","
        c_SQL = c_SQL & "%" & mprocEmi & ","
        c_SQL = c_SQL & "$[" & mverProc & "],"
        c_SQL = c_SQL & "%" & mtpInscricao & ","
        c_SQL = c_SQL & "$[" & mnrInscricao & "],"
        c_SQL = c_SQL & "$[" & mInscricaoEmp & "],"
        c_SQL = c_SQL & "%" & mtpInscricaoProd & ","
        c_SQL = c_SQL & "$[" & mnrInscricaoProd & "],"
        c_SQL = c_SQL & "$[" & mInscricaoProd & "],"
        c_SQL = c_SQL & "%" & mtpInscAdquirente & ","
        c_SQL = c_SQL & "$[" & mnrInscAdquirente & "],"
        c_SQL = c_SQL & "$[" & mInscricaoAdquirente & "],"
        c_SQL = c_SQL & "$[" & mnomeAdquirente & "],"
        c_SQL = c_SQL & "%" & mindComercializacao & ","
        c_SQL = c_SQL & "#" & mvlrTotalComercializacaoProd & ","
        c_SQL = c_SQL & "#" & mvlrComercializacao & ","
        c_SQL = c_SQL & "$[" & mserieNF & "],"
        c_SQL = c_SQL & "$[" & mnumDoctoNF & "],"
		If Trim(CStr(mdtEmissaoNF)) = "" Then
			c_SQL = c_SQL & "NULL,"
		Else
			c_SQL = c_SQL & "@" & mdtEmissaoNF & ","
		End If
		c_SQL = c_SQL & "#" & mvlrBruto & ","
		c_SQL = c_SQL & "#" & mvlrContribDescPR & ","
		c_SQL = c_SQL & "#" & mvlrGilratDescPR & ","
		c_SQL = c_SQL & "#" & mvlrSenarDescPR & ","
        c_SQL = c_SQL & "%" & mtpProc & ","
        c_SQL = c_SQL & "#" & mvrCPSusp & ","
        c_SQL = c_SQL & "#" & mvrRatSusp & ","
        c_SQL = c_SQL & "#" & mvrSenarSusp & ","
        c_SQL = c_SQL & "$[" & mnrProcJud & "],"
        c_SQL = c_SQL & "$[" & mcodSuspProcJud & "],"
        c_SQL = c_SQL & "$[" & mnrReciboRetorno & "])"
	Else
		' The UPDATE changes only the export indicator, export status, indRetificacao and
		' nrRecibo. Every other field must go through a new INSERT or through SetTotal and
		' SetTotalProd.
		c_SQL = "UPDATE ESO_S1260_MENSAL_COM_PRODUCAO SET "
        c_SQL = c_SQL & "IndExportacao =$[" & mIndExportacao & "],"
        c_SQL = c_SQL & "Exportado =$[" & mExportado & "],"
        c_SQL = c_SQL & "indRetificacao = %" & mindRetificacao & ","
        c_SQL = c_SQL & "nrRecibo =$[" & mnrRecibo & "]"
		c_SQL = c_SQL & " WHERE "
		c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
		c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
		c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
		' The UPDATE matches on idEvento rather than on producer, buyer or invoice. Every row of
		' that filial and generation sharing the event identifier receives the same values.
		c_SQL = c_SQL & " AND idEvento =$[" & midEvento & "]"
	End If

	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	If oSQL.CR_Traduz(c_SQL, False) Then
		mCnx.Execute(oSQL.CR_SQLGerado, , -1)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
		mRetorno = 2
		Exit Sub
	End If
	oSQL = Nothing
	mRetorno = 0
Salva_Fim:
	Exit Sub

Salva_Erro:
	' When the error display returns 4, control goes back to Salva_Monta and the statement is
	' rebuilt and retried. Any other answer ends the call with mRetorno 2.
	Select Case Cr77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
	Case 4 ' retornou ok
		Resume Salva_Monta
	End Select
	mRetorno = 2
	Resume Salva_Fim

End Sub
 
''' <summary>
''' Copies the current row of mDset into every field. Null columns become "" for strings and dates
''' and 0 for numbers, so a loaded object can be passed straight back to Salva. It leaves mRetorno
''' at 1 when there is no current row, 0 after copying and 2 on a conversion error.
''' </summary>
Private Sub sMoveDados()
	On Error GoTo sMoveDados_Erro
	   If mDset Is Nothing Then
		' Nao posicionou ainda, sair
		mRetorno = 1
		Exit Sub
	End If
	If mDset.EOF Then
		' Nao existe registro
		mRetorno = 1
		Exit Sub
	End If

        If IsDBNull(mDset("DataGeracao").Value) Then
        mDataGeracao = ""
    Else
        mDataGeracao = mDset("DataGeracao").Value
    End If


    If IsDBNull(mDset("HoraGeracao").Value) Then
        mHoraGeracao = ""
    Else
        mHoraGeracao = mDset("HoraGeracao").Value
    End If


    If IsDBNull(mDset("CodEmpresa").Value) Then
        mCodEmpresa = ""
    Else
        mCodEmpresa = mDset("CodEmpresa").Value
    End If


    If IsDBNull(mDset("Competencia").Value) Then
        mCompetencia = 0
    Else
        mCompetencia = mDset("Competencia").Value
    End If


    If IsDBNull(mDset("NroFilial").Value) Then
        mNroFilial = 0
    Else
        mNroFilial = mDset("NroFilial").Value
    End If


    If IsDBNull(mDset("IndExportacao").Value) Then
        mIndExportacao = ""
    Else
        mIndExportacao = mDset("IndExportacao").Value
    End If


    If IsDBNull(mDset("Exportado").Value) Then
        mExportado = ""
    Else
        mExportado = mDset("Exportado").Value
    End If


    If IsDBNull(mDset("Evento").Value) Then
        mEvento = ""
    Else
        mEvento = mDset("Evento").Value
    End If


    If IsDBNull(mDset("idEvento").Value) Then
        midEvento = ""
    Else
        midEvento = mDset("idEvento").Value
    End If


    If IsDBNull(mDset("indRetificacao").Value) Then
        mindRetificacao = 0
    Else
        mindRetificacao = mDset("indRetificacao").Value
    End If


    If IsDBNull(mDset("nrRecibo").Value) Then
        mnrRecibo = ""
    Else
        mnrRecibo = mDset("nrRecibo").Value
    End If


    If IsDBNull(mDset("indApuracao").Value) Then
        mindApuracao = 0
    Else
        mindApuracao = mDset("indApuracao").Value
    End If


    If IsDBNull(mDset("perApuracao").Value) Then
        mperApuracao = ""
    Else
        mperApuracao = mDset("perApuracao").Value
    End If


    If IsDBNull(mDset("tpAmb").Value) Then
        mtpAmb = 0
    Else
        mtpAmb = mDset("tpAmb").Value
    End If


    If IsDBNull(mDset("procEmi").Value) Then
        mprocEmi = 0
    Else
        mprocEmi = mDset("procEmi").Value
    End If


    If IsDBNull(mDset("verProc").Value) Then
        mverProc = ""
    Else
        mverProc = mDset("verProc").Value
    End If


    If IsDBNull(mDset("tpInscricao").Value) Then
        mtpInscricao = 0
    Else
        mtpInscricao = mDset("tpInscricao").Value
    End If


    If IsDBNull(mDset("nrInscricao").Value) Then
        mnrInscricao = ""
    Else
        mnrInscricao = mDset("nrInscricao").Value
    End If


    If IsDBNull(mDset("InscricaoEmp").Value) Then
        mInscricaoEmp = ""
    Else
        mInscricaoEmp = mDset("InscricaoEmp").Value
    End If


    If IsDBNull(mDset("tpInscricaoProd").Value) Then
        mtpInscricaoProd = 0
    Else
        mtpInscricaoProd = mDset("tpInscricaoProd").Value
    End If


    If IsDBNull(mDset("nrInscricaoProd").Value) Then
        mnrInscricaoProd = ""
    Else
        mnrInscricaoProd = mDset("nrInscricaoProd").Value
    End If


    If IsDBNull(mDset("InscricaoProd").Value) Then
        mInscricaoProd = ""
    Else
        mInscricaoProd = mDset("InscricaoProd").Value
    End If


    If IsDBNull(mDset("tpInscAdquirente").Value) Then
        mtpInscAdquirente = 0
    Else
        mtpInscAdquirente = mDset("tpInscAdquirente").Value
    End If


    If IsDBNull(mDset("nrInscAdquirente").Value) Then
        mnrInscAdquirente = ""
    Else
        mnrInscAdquirente = mDset("nrInscAdquirente").Value
    End If


    If IsDBNull(mDset("InscricaoAdquirente").Value) Then
        mInscricaoAdquirente = ""
    Else
        mInscricaoAdquirente = mDset("InscricaoAdquirente").Value
    End If


    If IsDBNull(mDset("nomeAdquirente").Value) Then
        mnomeAdquirente = ""
    Else
        mnomeAdquirente = mDset("nomeAdquirente").Value
    End If


    If IsDBNull(mDset("indComercializacao").Value) Then
        mindComercializacao = 0
    Else
        mindComercializacao = mDset("indComercializacao").Value
    End If


    If IsDBNull(mDset("vlrTotalComercializacaoProd").Value) Then
        mvlrTotalComercializacaoProd = 0
    Else
        ' Monetary columns pass through CR_fFormataValor before being stored as Double.
        ' Identifiers and codes are assigned directly, so a non-numeric value in a Short column
        ' raises the error path.
        mvlrTotalComercializacaoProd = CR77Lib.oLib.CR_fFormataValor(mDset("vlrTotalComercializacaoProd").Value)
    End If


    If IsDBNull(mDset("vlrComercializacao").Value) Then
        mvlrComercializacao = 0
    Else
        mvlrComercializacao = CR77Lib.oLib.CR_fFormataValor(mDset("vlrComercializacao").Value)
    End If


    If IsDBNull(mDset("serieNF").Value) Then
        mserieNF = ""
    Else
        mserieNF = mDset("serieNF").Value
    End If


    If IsDBNull(mDset("numDoctoNF").Value) Then
        mnumDoctoNF = ""
    Else
        mnumDoctoNF = mDset("numDoctoNF").Value
    End If


    ' A null emission date becomes "". Salva then writes it back as NULL instead of a date.
    If IsDBNull(mDset("dtEmissaoNF").Value) Then
        mdtEmissaoNF = ""
    Else
        mdtEmissaoNF = mDset("dtEmissaoNF").Value
    End If


    If IsDBNull(mDset("vlrBruto").Value) Then
        mvlrBruto = 0
    Else
        mvlrBruto = CR77Lib.oLib.CR_fFormataValor(mDset("vlrBruto").Value)
    End If


    If IsDBNull(mDset("vlrContribDescPR").Value) Then
        mvlrContribDescPR = 0
    Else
        mvlrContribDescPR = CR77Lib.oLib.CR_fFormataValor(mDset("vlrContribDescPR").Value)
    End If


    If IsDBNull(mDset("vlrGilratDescPR").Value) Then
        mvlrGilratDescPR = 0
    Else
        mvlrGilratDescPR = CR77Lib.oLib.CR_fFormataValor(mDset("vlrGilratDescPR").Value)
    End If


    If IsDBNull(mDset("vlrSenarDescPR").Value) Then
        mvlrSenarDescPR = 0
    Else
        mvlrSenarDescPR = CR77Lib.oLib.CR_fFormataValor(mDset("vlrSenarDescPR").Value)
    End If


    If IsDBNull(mDset("vrCPSusp").Value) Then
        mvrCPSusp = 0
    Else
        mvrCPSusp = CR77Lib.oLib.CR_fFormataValor(mDset("vrCPSusp").Value)
    End If


    If IsDBNull(mDset("vrRatSusp").Value) Then
        mvrRatSusp = 0
    Else
        mvrRatSusp = CR77Lib.oLib.CR_fFormataValor(mDset("vrRatSusp").Value)
    End If


    If IsDBNull(mDset("vrSenarSusp").Value) Then
        mvrSenarSusp = 0
    Else
        mvrSenarSusp = CR77Lib.oLib.CR_fFormataValor(mDset("vrSenarSusp").Value)
    End If


    If IsDBNull(mDset("tpProc").Value) Then
        mtpProc = 0
    Else
        mtpProc = mDset("tpProc").Value
    End If


    If IsDBNull(mDset("nrProcJud").Value) Then
        mnrProcJud = ""
    Else
        mnrProcJud = mDset("nrProcJud").Value
    End If


    If IsDBNull(mDset("codSuspProcJud").Value) Then
        mcodSuspProcJud = ""
    Else
        mcodSuspProcJud = mDset("codSuspProcJud").Value
    End If


    If IsDBNull(mDset("nrReciboRetorno").Value) Then
        mnrReciboRetorno = ""
    Else
        mnrReciboRetorno = mDset("nrReciboRetorno").Value
    End If


	mRetorno = 0
	Exit Sub

sMoveDados_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
	mRetorno = 2
End Sub

Public Property nrReciboRetorno() As String
Get
Return mnrReciboRetorno
End Get
Set(ByVal vNewValue As String)
mnrReciboRetorno = vNewValue
End Set
End Property

Public Property numDoctoNF() As String
Get
Return mnumDoctoNF
End Get
Set(ByVal vNewValue As String)
mnumDoctoNF = vNewValue
End Set
End Property

Public Property dtEmissaoNF() As Object
Get
Return mdtEmissaoNF
End Get
Set(ByVal vNewValue As Object)
mdtEmissaoNF = vNewValue
End Set
End Property

Public Property vlrBruto() As Double
Get
Return mvlrBruto
End Get
Set(ByVal vNewValue As Double)
mvlrBruto = vNewValue
End Set
End Property

Public Property vlrContribDescPR() As Double
Get
Return mvlrContribDescPR
End Get
Set(ByVal vNewValue As Double)
mvlrContribDescPR = vNewValue
End Set
End Property

Public Property vlrGilratDescPR() As Double
Get
Return mvlrGilratDescPR
End Get
Set(ByVal vNewValue As Double)
mvlrGilratDescPR = vNewValue
End Set
End Property

Public Property vlrSenarDescPR() As Double
Get
Return mvlrSenarDescPR
End Get
Set(ByVal vNewValue As Double)
mvlrSenarDescPR = vNewValue
End Set
End Property

Public Property codSuspProcJud() As String
Get
Return mcodSuspProcJud
End Get
Set(ByVal vNewValue As String)
mcodSuspProcJud = vNewValue
End Set
End Property

''' <summary>
''' Deletes the rows of one generation and filial that have not been exported. Rows whose Exportado
''' is "S" or "E" always survive. Like ExcluiGeral, it runs without checking the connection or
''' BDClasse.
''' </summary>
Public Sub Exclui()
Dim c_SQL as String
On Error GoTo Exclui_Erro

	c_SQL = "DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO"
		c_SQL = c_SQL & " WHERE "
		c_SQL = c_SQL & " DataGeracao = @" & mDataGeracao
		c_SQL = c_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		c_SQL = c_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		c_SQL = c_SQL & " AND Competencia = %" & mCompetencia
		c_SQL = c_SQL & " AND NroFilial = %" & mNroFilial
		' The explicit Is Null test is needed because a NULL Exportado would fail both inequality
		' comparisons, and those unexported rows would otherwise be kept.
		c_SQL = c_SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
      ' A non-empty idEvento narrows the delete to one event. An empty one deletes all unexported
      ' rows of the filial in that generation.
      If (midEvento <> "") Then
        c_SQL = c_SQL & " AND Idevento =$[" & midEvento & "]"
      End If
	Dim oSQL As CRSql80.CRSql = CR77Lib.oSQL
	If oSQL.CR_Traduz(c_SQL, False) Then
		mCnx.Execute(oSQL.CR_SQLGerado, , -1)
	Else
		Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
	End If
	oSQL = Nothing
	mRetorno = 0
Exit Sub
Exclui_Erro:
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
	mRetorno = 2
End Sub

''' <summary>
''' Advances mDset opened by MontaSet and loads the next row. It sets mRetorno to 1 when there is no
''' set or the end is reached. Any other error is skipped, so a failed advance can leave the
''' previous field values and mRetorno unchanged.
''' </summary>
Public Sub LeProximo()
On Error Resume Next

	If mDset Is Nothing Then
		mRetorno = 1
		Exit Sub
	End If
	' SetTotal and SetTotalProd replace mDset with their grouped sets. Calling this after them
	' walks those rows, which lack most columns, so sMoveDados reports an error.
	mDset.MoveNext()
	If mDset.EOF Then
		mRetorno = 1
	Else
		Call sMoveDados()
	End If
End Sub

Private Sub Class_Initialize_VB6()
End Sub
 
''' <summary>
''' Only drops this object's references to the recordset and the connection. The connection came
''' from the caller through BDConexao, so the caller still holds and manages it.
''' </summary>
Private Sub Class_Terminate_VB6()
	On Error Resume Next
	mDset = Nothing
	mCnx = Nothing
End Sub

Public Sub New()
    MyBase.New()
    Class_Initialize_VB6
End Sub

''' <summary>
''' Runs the cleanup and then suppresses finalization. After this call mCnx and mDset are Nothing,
''' and the query methods report error 1002 or fail until a connection is assigned again.
''' </summary>
Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(false)
    System.GC.SuppressFinalize(Me)
End Sub

''' <summary>
''' The disposing argument is ignored, and the same reference cleanup runs on every call.
''' </summary>
Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6
End Sub


End Class
