' Holds the values of an ESO_S1010_TAB_RUBRICA record as string members, including repeating
' groups of numbered process slots, and looks up the newest exported history row for it.
' BuscaChaveHistorico must run first. It finds that row for the current mCodEmpresa, mNroFilial
' and mCodRubrica, filtered by the tpAmb value in gTipoAmbAtualeSocial, and stores the row's key
' in the Hm fields. BuscaRegHistorico then reads the row with that key, joined with RUBRICA, and
' calls sMoveDados on it. Both need a connection and a set mTipoBanco, show errors through oErr
' instead of raising them, and release their recordsets before returning.
Partial Class o77ESOS1010Rubrica
    Implements IDisposable

    Private SqlDr As String = ""
    ''' <summary>
    ''' HmDataGeracao through HmOperacao form the key of the newest history row. BuscaChaveHistorico
    ''' fills them, and BuscaRegHistorico filters on exactly these values, so the first call must
    ''' come before the second.
    ''' </summary>
    Private HmHoraGeracao As String = ""
    Private HmCodEmpresa As String = ""
    Private HmOperacao As String = ""
    Private mChaveExiste As Boolean = False
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' -1 means the database type has not been set, and both searches stop with error 1020 while it
    ''' holds. A value of 1 leaves out the extra nroRecibo comparison in BuscaChaveHistorico.
    ''' </summary>
    Private mTipoBanco As Short = -1
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mOperacao As String = ""
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mverProc As String = ""
    Private mnrInscricao As String = ""
    Private mdtIniValidade As String = ""
    Private mdtFimValidade As String = ""
    Private mideTabRubr As String = ""
    Private mdescRubrica As String = ""
    Private mindProvDesc As String = ""
    Private mrepDSR As String = ""
    Private mrepDecTerceiro As String = ""
    Private mrepFerias As String = ""
    Private mrepRescisao As String = ""
    Private mobservacao As String = ""
    ''' <summary>
    ''' Sixteen numbered slots, 0 to 15, each made of a process type, process number and suspension
    ''' code. The slot number is part of the field name, so each slot is a separate member rather
    ''' than an array element.
    ''' </summary>
    Private mtpProcessoCP0 As String = ""
    Private mnrProcessoCP0 As String = ""
    Private mcodSuspCP0 As String = ""
    Private mtpProcessoCP1 As String = ""
    Private mnrProcessoCP1 As String = ""
    Private mcodSuspCP1 As String = ""
    Private mtpProcessoCP2 As String = ""
    Private mnrProcessoCP2 As String = ""
    Private mcodSuspCP2 As String = ""
    Private mtpProcessoCP3 As String = ""
    Private mnrProcessoCP3 As String = ""
    Private mcodSuspCP3 As String = ""
    Private mtpProcessoCP4 As String = ""
    Private mnrProcessoCP4 As String = ""
    Private mcodSuspCP4 As String = ""
    Private mtpProcessoCP5 As String = ""
    Private mnrProcessoCP5 As String = ""
    Private mcodSuspCP5 As String = ""
    Private mtpProcessoCP6 As String = ""
    Private mnrProcessoCP6 As String = ""
    Private mcodSuspCP6 As String = ""
    Private mtpProcessoCP7 As String = ""
    Private mnrProcessoCP7 As String = ""
    Private mcodSuspCP7 As String = ""
    Private mtpProcessoCP8 As String = ""
    Private mnrProcessoCP8 As String = ""
    Private mcodSuspCP8 As String = ""
    Private mtpProcessoCP9 As String = ""
    Private mnrProcessoCP9 As String = ""
    Private mcodSuspCP9 As String = ""
    Private mtpProcessoCP10 As String = ""
    Private mnrProcessoCP10 As String = ""
    Private mcodSuspCP10 As String = ""
    Private mtpProcessoCP11 As String = ""
    Private mnrProcessoCP11 As String = ""
    Private mcodSuspCP11 As String = ""
    Private mtpProcessoCP12 As String = ""
    Private mnrProcessoCP12 As String = ""
    Private mcodSuspCP12 As String = ""
    Private mtpProcessoCP13 As String = ""
    Private mnrProcessoCP13 As String = ""
    Private mcodSuspCP13 As String = ""
    Private mtpProcessoCP14 As String = ""
    Private mnrProcessoCP14 As String = ""
    Private mcodSuspCP14 As String = ""
    Private mtpProcessoCP15 As String = ""
    Private mnrProcessoCP15 As String = ""
    Private mcodSuspCP15 As String = ""
    ''' <summary>
    ''' Ten IRRF slots, 0 to 9, each a process number and suspension code with no process type. The
    ''' FGTS and SIND groups below repeat the same two-field shape.
    ''' </summary>
    Private mnrProcessoIRRF0 As String = ""
    Private mcodSuspIRRF0 As String = ""
    Private mnrProcessoIRRF1 As String = ""
    Private mcodSuspIRRF1 As String = ""
    Private mnrProcessoIRRF2 As String = ""
    Private mcodSuspIRRF2 As String = ""
    Private mnrProcessoIRRF3 As String = ""
    Private mcodSuspIRRF3 As String = ""
    Private mnrProcessoIRRF4 As String = ""
    Private mcodSuspIRRF4 As String = ""
    Private mnrProcessoIRRF5 As String = ""
    Private mcodSuspIRRF5 As String = ""
    Private mnrProcessoIRRF6 As String = ""
    Private mcodSuspIRRF6 As String = ""
    Private mnrProcessoIRRF7 As String = ""
    Private mcodSuspIRRF7 As String = ""
    Private mnrProcessoIRRF8 As String = ""
    Private mcodSuspIRRF8 As String = ""
    Private mnrProcessoIRRF9 As String = ""
    Private mcodSuspIRRF9 As String = ""
    Private mnrProcessoFGTS0 As String = ""
    Private mcodSuspFGTS0 As String = ""
    Private mnrProcessoFGTS1 As String = ""
    Private mcodSuspFGTS1 As String = ""
    Private mnrProcessoFGTS2 As String = ""
    Private mcodSuspFGTS2 As String = ""
    Private mnrProcessoFGTS3 As String = ""
    Private mcodSuspFGTS3 As String = ""
    Private mnrProcessoFGTS4 As String = ""
    Private mcodSuspFGTS4 As String = ""
    Private mnrProcessoFGTS5 As String = ""
    Private mcodSuspFGTS5 As String = ""
    Private mnrProcessoFGTS6 As String = ""
    Private mcodSuspFGTS6 As String = ""
    Private mnrProcessoFGTS7 As String = ""
    Private mcodSuspFGTS7 As String = ""
    Private mnrProcessoFGTS8 As String = ""
    Private mcodSuspFGTS8 As String = ""
    Private mnrProcessoFGTS9 As String = ""
    Private mcodSuspFGTS9 As String = ""
    Private mnrProcessoSIND0 As String = ""
    Private mcodSuspSIND0 As String = ""
    Private mnrProcessoSIND1 As String = ""
    Private mcodSuspSIND1 As String = ""
    Private mnrProcessoSIND2 As String = ""
    Private mcodSuspSIND2 As String = ""
    Private mnrProcessoSIND3 As String = ""
    Private mcodSuspSIND3 As String = ""
    Private mnrProcessoSIND4 As String = ""
    Private mcodSuspSIND4 As String = ""
    Private mnrProcessoSIND5 As String = ""
    Private mcodSuspSIND5 As String = ""
    Private mnrProcessoSIND6 As String = ""
    Private mcodSuspSIND6 As String = ""
    Private mnrProcessoSIND7 As String = ""
    Private mcodSuspSIND7 As String = ""
    Private mnrProcessoSIND8 As String = ""
    Private mcodSuspSIND8 As String = ""
    Private mnrProcessoSIND9 As String = ""
    Private mcodSuspSIND9 As String = ""
    Private mnroRecibo As String = ""
    Private mdtIniNovaValidadeAlt As String = ""
    Private mdtFimNovaValidadeAlt As String = ""
    Private mChaveAlteracao As String = ""
    Private mcodIncCPRP As String = ""
    Private mtetoRemun As String = ""
    ''' <summary>
    ''' The CPRP group numbers its slots 1 to 16 with no slot 0, and slot 16 is declared first. Each
    ''' slot holds only a process type and number.
    ''' </summary>
    Private mtpProcessoCPRP16 As String = ""
    Private mnrProcessoCPRP16 As String = ""
    Private mtpProcessoCPRP1 As String = ""
    Private mnrProcessoCPRP1 As String = ""
    Private mtpProcessoCPRP2 As String = ""
    Private mnrProcessoCPRP2 As String = ""
    Private mtpProcessoCPRP3 As String = ""
    Private mnrProcessoCPRP3 As String = ""
    Private mtpProcessoCPRP4 As String = ""
    Private mnrProcessoCPRP4 As String = ""
    Private mtpProcessoCPRP5 As String = ""
    Private mnrProcessoCPRP5 As String = ""
    Private mtpProcessoCPRP6 As String = ""
    Private mnrProcessoCPRP6 As String = ""
    Private mtpProcessoCPRP7 As String = ""
    Private mnrProcessoCPRP7 As String = ""
    Private mtpProcessoCPRP8 As String = ""
    Private mnrProcessoCPRP8 As String = ""
    Private mtpProcessoCPRP9 As String = ""
    Private mnrProcessoCPRP9 As String = ""
    Private mtpProcessoCPRP10 As String = ""
    Private mnrProcessoCPRP10 As String = ""
    Private mtpProcessoCPRP11 As String = ""
    Private mnrProcessoCPRP11 As String = ""
    Private mtpProcessoCPRP12 As String = ""
    Private mnrProcessoCPRP12 As String = ""
    Private mtpProcessoCPRP13 As String = ""
    Private mnrProcessoCPRP13 As String = ""
    Private mtpProcessoCPRP14 As String = ""
    Private mnrProcessoCPRP14 As String = ""
    Private mtpProcessoCPRP15 As String = ""
    Private mnrProcessoCPRP15 As String = ""

    ''' <summary>
    ''' Finds the newest qualifying history row and records only its key. It never loads the row's
    ''' data fields itself.
    ''' </summary>
    Public Function BuscaChaveHistorico() As Boolean
        On Error GoTo Erro_BuscaChaveHistorico
        Dim mSQL As String = ""
        Dim mvSqlDr As ADODB.Recordset
        Dim lErrNum As Short
        '
        If mCnx Is Nothing Then
            ' Without a connection nothing can be queried, so error 1002 is shown and the function
            ' exits before any key field is touched.
            lErrNum = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        '
        If mTipoBanco = -1 Then
            lErrNum = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        ' The query marks string values with $[ ] and numeric values with %. CR_Traduz processes
        ' this text, and on success the SQL it leaves in CR_SQLGerado is what gets executed.
        mSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND CodRubrica = %" & mCodRubrica
        ' Only rows with Operacao I, Exportado S and a non-null nroRecibo qualify, within the
        ' environment given by gTipoAmbAtualeSocial.
        mSQL = mSQL & " AND Operacao = $[" & "I" & "]"
        mSQL = mSQL & " AND Exportado = $[" & "S" & "]"
        mSQL = mSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        mSQL = mSQL & " AND nroRecibo" & " Is not Null"
        ' For database types other than 1, an extra comparison of nroRecibo against the $[@@]
        ' marker is added. Type 1 relies on the Is not Null test alone.
        If mTipoBanco <> 1 Then
            mSQL = mSQL & " AND nroRecibo <> $[@@] "
        End If
        ' Newest first, and only the first row is read. Among rows with the same DataGeracao,
        ' HoraGeracao decides: a row at 14:30 wins over one at 10:00 on the same date.
        mSQL = mSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        '
        If oSQL.CR_Traduz(mSQL, False) Then
            mvSqlDr = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' If translation fails, the message and the generated text are shown with error 1019
            ' and cleanup is reached directly. The Hm key fields then keep whatever an earlier
            ' call left in them, because the reset below is skipped.
            lErrNum = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
            GoTo Erro_BuscaChaveHistorico_1
        End If
        '
        HmDataGeracao = ""
        ' The key is cleared before reading. When no row matches, it stays as empty strings and
        ' zeros, and BuscaRegHistorico then searches with those blank values.
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmCodRubrica = 0
        HmOperacao = ""
        '
        If mvSqlDr.EOF = False Then
            ' Each column is checked for DBNull and replaced by an empty string or zero, since
            ' converting DBNull directly into these String and numeric fields would throw.
            If IsDBNull(mvSqlDr.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = mvSqlDr.Fields("DataGeracao").Value
            End If
            If IsDBNull(mvSqlDr.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = mvSqlDr.Fields("HoraGeracao").Value
            End If
            If IsDBNull(mvSqlDr.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = mvSqlDr.Fields("CodEmpresa").Value
            End If
            If IsDBNull(mvSqlDr.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = mvSqlDr.Fields("NroFilial").Value
            End If
            If IsDBNull(mvSqlDr.Fields("CodRubrica").Value) Then
                HmCodRubrica = 0
            Else
                HmCodRubrica = mvSqlDr.Fields("CodRubrica").Value
            End If
            If IsDBNull(mvSqlDr.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = mvSqlDr.Fields("Operacao").Value
            End If
        Else
            ' Não encontrou o registro
        End If
Erro_BuscaChaveHistorico_1:
        ' The normal path and the error handler both end here, so the recordset reference is
        ' dropped on every exit after the query.
        mvSqlDr = Nothing
        Exit Function
                '
Erro_BuscaChaveHistorico:
        ' Runtime errors are shown through oErr instead of reaching the caller. Execution then
        ' resumes at the cleanup label.
        lErrNum = oErr.CR_ExibeErros(Err.Number, Err.Description, _
            16, _
            "Método: BuscaChaveHistorico", _
            0)
        Resume Erro_BuscaChaveHistorico_1
        Resume
    End Function

    ''' <summary>
    ''' Reads the full history row identified by the Hm key that BuscaChaveHistorico stored, so that
    ''' function must run first for this lookup to target the intended row.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean
        On Error GoTo Erro_BuscaRegHistorico
        Dim mSQL As String = ""
        Dim lErrNum As Short

        If mCnx Is Nothing Then
            lErrNum = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        '
        If mTipoBanco = -1 Then
            lErrNum = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        ' The join matches CodRubrica against rubCodigoRubrica, so a history row whose code has no
        ' RUBRICA entry returns nothing. DataGeracao is marked with @, where string values use $[
        ' ].
        mSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & HmDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & HmNroFilial
        mSQL = mSQL & " AND CodRubrica =%" & HmCodRubrica
        mSQL = mSQL & " AND CodRubrica = rubCodigoRubrica"
        mSQL = mSQL & " AND Operacao =$[" & HmOperacao & "]"
        '
        If oSQL.CR_Traduz(mSQL, False) Then
            ' The result is kept in the class-level mDset rather than a local. sMoveDados takes no
            ' arguments and is called while that recordset sits on its first row.
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            lErrNum = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
            GoTo Erro_BuscaRegHistorico_1
        End If
        '
        If mDset.EOF = False Then
            ' Only the first matching row is passed on, and any further rows with the same key are
            ' ignored.
            sMoveDados()
        Else
            ' Não encontrou o registro
        End If
Erro_BuscaRegHistorico_1:
        ' mDset is released here on every exit path after the query, so it holds the history row
        ' only for the duration of this call.
        mDset = Nothing
        Exit Function
        '
Erro_BuscaRegHistorico:
        ' As in BuscaChaveHistorico, the error is shown and control returns to the cleanup label,
        ' so the caller never sees the exception.
        lErrNum = oErr.CR_ExibeErros(Err.Number, Err.Description, _
            16, _
            "Método: BuscaRegHistorico", _
            0)
        Resume Erro_BuscaRegHistorico_1
    End Function

#Region " Class_Initialize_VB6 / Class_Terminate_VB6 "

    ' O código a seguir foi adicionado por Componente de Classe
    ' de carregamento de Classes do Visual Basic 6 para oferecer
    ' suporte à inicialização e à finalização da Classe Visual Basic 6 no .NET.

    Public Sub New()
        MyBase.New()
        ' Runs the VB6-style initialization routine once per instance, right after the base
        ' constructor.
        Class_Initialize_VB6()
    End Sub

    ' Esse código pode ser usado por outras rotinas que
    ' implementam IDisposable.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not consulted, so the termination routine runs on every call,
        ' including repeated calls to Dispose.
        Class_Terminate_VB6()
    End Sub

    ' Esse código é acrescentado pelo Visual Basic para implementar IDisposable.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Passes False, which changes nothing here because the overload ignores its argument.
        Me.Dispose(False)
        ' Instrui o coletor de lixo a não chamar o finalizador
        GC.SuppressFinalize(Me)
    End Sub

#End Region


End Class
