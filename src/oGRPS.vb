''' <summary>
''' A GPS (payment guide) of the payroll's register (GPRS): how the workers paid under it are
''' collected (ESTipoRecolhimento), the inscription that goes with it (CEI, CAEPF, the service
''' taker's CNPJ or CPF) and the address of the work place. Set BD and TipoBanco, CodEmpresa,
''' CodGRPS and TpAcesso = 1 (by company and code), then MontaSet: Retorno 0 means the GPS was
''' read, 1 that there is none, 2 an error shown through oErr.CR_ExibeErros.
''' </summary>
Friend Class oGRPS
    Implements IDisposable

    ''' <summary>
    ''' Set by the caller through BD. MontaSet stops with error 1002 and Retorno 2 while it is
    ''' Nothing, and Dispose only drops the reference without closing it.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Starts at 0, the same value as a successful read, so Retorno only means something after
    ''' MontaSet has run.
    ''' </summary>
    Private mRetorno As Short
    Private mTipoBanco As Short
    ''' <summary>
    ''' Stays at 0 unless set, so by default MontaSet reads the company's lowest GPS code rather
    ''' than a given one.
    ''' </summary>
    Private mTpAcesso As Short

    Private mCodEmpresa As String
    ''' <summary>
    ''' Both the input of a TpAcesso 1 read and the output of every successful read. MontaSet
    ''' overwrites it with the row's grpCodGRPS, so if the object first read the lowest GPS, a later
    ''' TpAcesso 1 call asks for that code unless CodGRPS is set again.
    ''' </summary>
    Private mCodGRPS As Short
    ''' <summary>
    ''' Held as Object, like mCodTipoLogradouro, so the raw field value, DBNull included, reaches
    ''' the caller, while the text fields go through fTexto.
    ''' </summary>
    Private mESTipoRecolhimento As Object
    Private mCodCEIRecolhCEI As String
    Private mCodCAEPF As String
    Private mESTipoEmpresaTomador As String
    Private mCodCgcTomador As String
    Private mESCPFTomador As String
    Private mCodTipoLogradouro As Object
    Private mEndRuaCEI As String
    Private mEndNumeroCEI As String
    Private mEndComplemCEI As String
    Private mEndBairroCEI As String
    Private mEndCEPCEI As String
    Private mCodMunIBGE As String
    Private mEndEstadoCEI As String

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        ' -1 until TipoBanco is set: MontaSet refuses to run before that.
        mTipoBanco = -1
        mCodEmpresa = ""
    End Sub

    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    ''' <summary>1 reads the GPS CodGRPS of CodEmpresa; any other value the company's first GPS.</summary>
    Public WriteOnly Property TpAcesso() As Short
        Set(ByVal Value As Short)
            mTpAcesso = Value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public WriteOnly Property CodGRPS() As Short
        Set(ByVal Value As Short)
            mCodGRPS = Value
        End Set
    End Property

    ''' <summary>The collection type as stored: DBNull when the GPS has none.</summary>
    Public ReadOnly Property ESTipoRecolhimento() As Object
        Get
            ESTipoRecolhimento = mESTipoRecolhimento
        End Get
    End Property

    Public ReadOnly Property CodCEIRecolhCEI() As String
        Get
            CodCEIRecolhCEI = mCodCEIRecolhCEI
        End Get
    End Property

    Public ReadOnly Property CodCAEPF() As String
        Get
            CodCAEPF = mCodCAEPF
        End Get
    End Property

    ''' <summary>"1" when the service taker is a public body (CNPJ in CodCgcTomador), else a person (ESCPFTomador).</summary>
    Public ReadOnly Property ESTipoEmpresaTomador() As String
        Get
            ESTipoEmpresaTomador = mESTipoEmpresaTomador
        End Get
    End Property

    Public ReadOnly Property CodCgcTomador() As String
        Get
            CodCgcTomador = mCodCgcTomador
        End Get
    End Property

    Public ReadOnly Property ESCPFTomador() As String
        Get
            ESCPFTomador = mESCPFTomador
        End Get
    End Property

    Public ReadOnly Property CodTipoLogradouro() As Object
        Get
            CodTipoLogradouro = mCodTipoLogradouro
        End Get
    End Property

    Public ReadOnly Property EndRuaCEI() As String
        Get
            EndRuaCEI = mEndRuaCEI
        End Get
    End Property

    Public ReadOnly Property EndNumeroCEI() As String
        Get
            EndNumeroCEI = mEndNumeroCEI
        End Get
    End Property

    Public ReadOnly Property EndComplemCEI() As String
        Get
            EndComplemCEI = mEndComplemCEI
        End Get
    End Property

    Public ReadOnly Property EndBairroCEI() As String
        Get
            EndBairroCEI = mEndBairroCEI
        End Get
    End Property

    Public ReadOnly Property EndCEPCEI() As String
        Get
            EndCEPCEI = mEndCEPCEI
        End Get
    End Property

    Public ReadOnly Property CodMunIBGE() As String
        Get
            CodMunIBGE = mCodMunIBGE
        End Get
    End Property

    Public ReadOnly Property EndEstadoCEI() As String
        Get
            EndEstadoCEI = mEndEstadoCEI
        End Get
    End Property

    ''' <summary>
    ''' Checks the connection and the database type, builds a query over GPRS, runs it and copies
    ''' only the first row of the result into the fields; any further rows are not read.
    ''' </summary>
    Public Sub MontaSet()
        Dim lSQL As String
        Dim uSet As ADODB.Recordset

        On Error GoTo Err_
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The company code is wrapped in $[ ] and the GPS code follows %. The text is handed to
        ' oSQL.CR_Traduz, and only the CR_SQLGerado text it produces is executed.
        lSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa =$[" & mCodEmpresa & "]"
        If mTpAcesso = 1 Then lSQL = lSQL & " AND grpCodGRPS = %" & mCodGRPS
        ' Ascending order puts the lowest code first. With GPS 3 and 5 on file, TpAcesso 0 reads
        ' 3, TpAcesso 1 with CodGRPS 5 reads 5, and CodGRPS 7 gives Retorno 1.
        lSQL = lSQL & " ORDER BY grpCodGRPS ASC"
        With oSQL
            ' On a failed translation the message and the generated text are shown together under
            ' error 1019, and the query is not run.
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            uSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' No match leaves every field with the values of the previous read, or the defaults of a
        ' new object, so callers must check Retorno before reading them.
        If uSet.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        With uSet
            ' A DBNull or out-of-range code makes this conversion fail before any field has
            ' changed, and control jumps to Err_ with Retorno 2.
            mCodGRPS = .Fields("grpCodGRPS").Value
            mESTipoRecolhimento = .Fields("grpESTipoRecolhimento").Value
            mCodCEIRecolhCEI = fTexto(.Fields("grpCodCEIRecolhCEI").Value)
            mCodCAEPF = fTexto(.Fields("grpCodCAEPF").Value)
            mESTipoEmpresaTomador = fTexto(.Fields("grpESTipoEmpresaTomador").Value)
            mCodCgcTomador = fTexto(.Fields("grpcodcgctomador").Value)
            mESCPFTomador = fTexto(.Fields("grpESCPFTomador").Value)
            mCodTipoLogradouro = .Fields("grpCodTipoLogradouro").Value
            mEndRuaCEI = fTexto(.Fields("grpEndRuaCEI").Value)
            mEndNumeroCEI = fTexto(.Fields("grpEndNumeroCEI").Value)
            mEndComplemCEI = fTexto(.Fields("grpEndComplemCEI").Value)
            mEndBairroCEI = fTexto(.Fields("grpEndBairroCEI").Value)
            mEndCEPCEI = fTexto(.Fields("grpEndCEPCEI").Value)
            mCodMunIBGE = fTexto(.Fields("grpCodMunIBGE").Value)
            mEndEstadoCEI = fTexto(.Fields("grpEndEstadoCEI").Value)
        End With
        uSet = Nothing
        mRetorno = 0
        Exit Sub
' Any runtime error from Execute or from the field conversions is shown with its own number and
' description, and Retorno becomes 2.
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Turns a database NULL into an empty string and any other value into its text, so the string
    ''' properties never hold DBNull.
    ''' </summary>
    Private Function fTexto(ByVal pValor As Object) As String
        If IsDBNull(pValor) Then Return ""
        Return CStr(pValor)
    End Function

    ''' <summary>
    ''' Releases only the connection reference. The connection stays open and belongs to the caller
    ''' that passed it through BD.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mCnx = Nothing
    End Sub

End Class
