''' <summary>
''' The payroll runs (folhas) of the payroll's calculation parameters (PARAMCALC), read by the
''' screens that list the runs of a competence. Set BD (and TipoBanco), CodEmpresa, ValidFolha
''' and either DataCompetencia for MontaSet, the runs of that competence (yyyymm), or DtRefIni and
''' DtRefFim for MontaSetS2299, the runs whose vigência touches that period. Both load the first
''' run in payroll-code order; LeProximo the next. Retorno 0 means a run was read, 1 that there is
''' none (more), 2 an error shown through oErr.CR_ExibeErros.
''' </summary>
Friend Class o77ParametroCalculo
    Implements IDisposable

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    ' Kept as the callers give it; the SQL dialect is oSQL's. Not every caller sets it (the GFIP
    ' screen sets only BD), so no method refuses to run without it.
    Private mTipoBanco As Short

    Private mCodEmpresa As String
    Private mDataCompetencia As Integer
    Private mValidFolha As Short
    Private mDtRefIni As Object
    Private mDtRefFim As Object
    Private mCodFolha As Short
    Private mCaracFolha As Short
    Private mDtInicVigencia As Object
    Private mDtFimVigencia As Object
    Private mReserva As String
    Private mESCodFolhaCons As Short

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mCodEmpresa = ""
        mDtRefIni = ""
        mDtRefFim = ""
        mDtInicVigencia = ""
        mDtFimVigencia = ""
        mReserva = ""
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

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>The competence as yyyymm, for example 202403.</summary>
    Public Property DataCompetencia() As Integer
        Get
            DataCompetencia = mDataCompetencia
        End Get
        Set(ByVal Value As Integer)
            mDataCompetencia = Value
        End Set
    End Property

    ''' <summary>The runs' validity flag to read: 0 the valid runs.</summary>
    Public WriteOnly Property ValidFolha() As Short
        Set(ByVal Value As Short)
            mValidFolha = Value
        End Set
    End Property

    Public WriteOnly Property DtRefIni() As Object
        Set(ByVal Value As Object)
            mDtRefIni = Value
        End Set
    End Property

    Public WriteOnly Property DtRefFim() As Object
        Set(ByVal Value As Object)
            mDtRefFim = Value
        End Set
    End Property

    Public ReadOnly Property CodFolha() As Short
        Get
            CodFolha = mCodFolha
        End Get
    End Property

    Public ReadOnly Property CaracFolha() As Short
        Get
            CaracFolha = mCaracFolha
        End Get
    End Property

    Public ReadOnly Property DtInicVigencia() As Object
        Get
            DtInicVigencia = mDtInicVigencia
        End Get
    End Property

    Public ReadOnly Property DtFimVigencia() As Object
        Get
            DtFimVigencia = mDtFimVigencia
        End Get
    End Property

    ''' <summary>The run's state; the GFIP screens take a first character "1" as a closed run.</summary>
    Public ReadOnly Property Reserva() As String
        Get
            Reserva = mReserva
        End Get
    End Property

    ''' <summary>The run this one is consolidated into (eSocial).</summary>
    Public ReadOnly Property ESCodFolhaCons() As Short
        Get
            ESCodFolhaCons = mESCodFolhaCons
        End Get
    End Property

    ''' <summary>The runs of the company's competence DataCompetencia.</summary>
    Public Sub MontaSet()
        Call sAbreSet(" AND pclDataCompetencia = %" & mDataCompetencia, "MontaSet")
    End Sub

    ''' <summary>The runs whose vigência overlaps DtRefIni..DtRefFim, whatever their competence.</summary>
    Public Sub MontaSetS2299()
        Call sAbreSet(" AND pclDtInicVigencia <= @" & mDtRefFim & " AND pclDtFimVigencia >= @" & mDtRefIni, "MontaSetS2299")
    End Sub

    Public Sub LeProximo()
        On Error GoTo Err_
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: LeProximo", 0)
        mRetorno = 2
    End Sub

    Private Sub sAbreSet(ByVal pFiltro As String, ByVal pMetodo As String)
        Dim lSQL As String

        On Error GoTo Err_
        mDset = Nothing
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & pMetodo, 1)
            mRetorno = 2
            Exit Sub
        End If

        lSQL = "SELECT * FROM PARAMCALC"
        lSQL = lSQL & " WHERE pclCodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND pclValidFolha = %" & mValidFolha
        lSQL = lSQL & pFiltro
        lSQL = lSQL & " ORDER BY pclDataCompetencia ASC, pclCodFolha ASC, pclDtInicVigencia ASC"

        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: " & pMetodo, 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & pMetodo, 0)
        mRetorno = 2
    End Sub

    Private Sub sMoveDados()
        With mDset
            mDataCompetencia = .Fields("pclDataCompetencia").Value
            mCodFolha = .Fields("pclCodFolha").Value
            mCaracFolha = .Fields("pclCaracFolha").Value
            mDtInicVigencia = IIf(IsDBNull(.Fields("pclDtInicVigencia").Value), "", .Fields("pclDtInicVigencia").Value)
            mDtFimVigencia = IIf(IsDBNull(.Fields("pclDtFimVigencia").Value), "", .Fields("pclDtFimVigencia").Value)
            mReserva = IIf(IsDBNull(.Fields("pclReserva").Value), "", .Fields("pclReserva").Value)
            mESCodFolhaCons = IIf(IsDBNull(.Fields("pclESCodFolhaCons").Value), 0, .Fields("pclESCodFolhaCons").Value)
        End With
        mRetorno = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only this object's references are dropped; the connection belongs to the caller.
        mDset = Nothing
        mCnx = Nothing
    End Sub

End Class
