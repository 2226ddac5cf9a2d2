Option Strict Off
Option Explicit On

''' <summary>
''' Payroll rubrics with their eSocial attributes (table RUBRICA, columns rub*), read for the S-1010
''' table. The rubrics belong to the company that owns the rubric table (CodEmpresa, P_EmpRubrica).
''' MontaSetESocial reads all of them in code order; LeProximo moves to the next rubric with its
''' code, name and type, LeProximoESocial with the eSocial attributes as well. The process numbers
''' 8 to 15 of the social-security incidence exist only in the processual model, so they are read
''' only with ExpProc. Retorno: 0 a rubric is current, 1 no (more) rubrics, 2 error.
''' </summary>
Class o76Rubricas

    Const ctObj As String = "o76Rubricas"

    ''' <summary>
    ''' Set through BD and never opened or closed here; MontaSetESocial reports an error and returns
    ''' Retorno 2 while it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Holds the rubrics read by MontaSetESocial, and its cursor position is the current rubric;
    ''' only fMoveProximo moves it. It is Nothing before the first read and after a failed one,
    ''' which fCampo and fMoveProximo treat as having no row.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Starts at 1 in the constructor, so a caller that checks Retorno before any MontaSetESocial
    ''' call sees no current rubric.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Read on every pass of sMoveDadosESocial, not once per set, so changing it between
    ''' LeProximoESocial calls affects only the rows copied after the change.
    ''' </summary>
    Private mExpProc As Boolean

    '= Columns of the table
    Private mCodEmpresa As String
    ''' <summary>
    ''' Filled by sMoveDados from the current row. With no row it becomes 0, so only Retorno tells
    ''' "no rubric" apart from a rubric coded 0.
    ''' </summary>
    Private mCodigoRubrica As Short
    Private mDenominacao As String
    Private mTipo As String

    ''' <summary>
    ''' The eSocial members below are copied only by sMoveDadosESocial. After a LeProximo call they
    ''' still hold the values of the last row copied by MontaSetESocial or LeProximoESocial.
    ''' </summary>
    Private mESNatRub As Short
    Private mESInformativa As Short
    Private mESINSS As Short
    Private mESIRRF As Short
    Private mESFGTS As Short
    Private mESContrSind As Short
    Private mESCPRP As Short
    Private mEStetoRemun As Short
    Private mESObservacao As String
    ''' <summary>
    ''' Each INSS process number is a string, paired with a Short ExtDec value. Both fall back to ""
    ''' and 0 when the column is NULL.
    ''' </summary>
    Private mESNroProcessoINSS As String
    Private mESExtDecProcessoINSS As Short
    Private mESNroProcesso1INSS As String
    Private mESExtDecProcesso1INSS As Short
    Private mESNroProcesso2INSS As String
    Private mESExtDecProcesso2INSS As Short
    Private mESNroProcesso3INSS As String
    Private mESExtDecProcesso3INSS As Short
    Private mESNroProcesso4INSS As String
    Private mESExtDecProcesso4INSS As Short
    Private mESNroProcesso5INSS As String
    Private mESExtDecProcesso5INSS As Short
    Private mESNroProcesso6INSS As String
    Private mESExtDecProcesso6INSS As Short
    Private mESNroProcesso7INSS As String
    Private mESExtDecProcesso7INSS As Short
    ''' <summary>
    ''' The IRRF, FGTS and SIND groups carry only process numbers, with no ExtDec companion, so
    ''' sMoveDadosESocial reads one column each for them.
    ''' </summary>
    Private mESNroProcessoIRRF As String
    Private mESNroProcesso1IRRF As String
    Private mESNroProcesso2IRRF As String
    Private mESNroProcesso3IRRF As String
    Private mESNroProcesso4IRRF As String
    Private mESNroProcesso5IRRF As String
    Private mESNroProcesso6IRRF As String
    Private mESNroProcesso7IRRF As String
    Private mESNroProcesso8IRRF As String
    Private mESNroProcesso9IRRF As String
    Private mESNroProcessoFGTS As String
    Private mESNroProcesso1FGTS As String
    Private mESNroProcesso2FGTS As String
    Private mESNroProcesso3FGTS As String
    Private mESNroProcesso4FGTS As String
    Private mESNroProcesso5FGTS As String
    Private mESNroProcesso6FGTS As String
    Private mESNroProcesso7FGTS As String
    Private mESNroProcesso8FGTS As String
    Private mESNroProcesso9FGTS As String
    Private mESNroProcessoSIND As String
    Private mESNroProcesso1SIND As String
    Private mESNroProcesso2SIND As String
    Private mESNroProcesso3SIND As String
    Private mESNroProcesso4SIND As String
    Private mESNroProcesso5SIND As String
    Private mESNroProcesso6SIND As String
    Private mESNroProcesso7SIND As String
    Private mESNroProcesso8SIND As String
    Private mESNroProcesso9SIND As String
    Private mESNroProcesso1RPPS As String
    Private mESExtDecProcesso1RPPS As Short
    Private mESNroProcesso2RPPS As String
    Private mESExtDecProcesso2RPPS As Short
    Private mESNroProcesso3RPPS As String
    Private mESExtDecProcesso3RPPS As Short
    Private mESExtDecProcesso4RPPS As Short
    Private mESNroProcesso5RPPS As String
    Private mESExtDecProcesso5RPPS As Short
    Private mESNroProcesso6RPPS As String
    Private mESExtDecProcesso6RPPS As Short
    Private mESNroProcesso7RPPS As String
    Private mESExtDecProcesso7RPPS As Short
    Private mESNroProcesso8RPPS As String
    Private mESExtDecProcesso8RPPS As Short
    Private mESNroProcesso9RPPS As String
    Private mESExtDecProcesso9RPPS As Short

    ''' <summary>
    ''' These stay empty unless ExpProc was True when the current row was copied; see the branch at
    ''' the end of sMoveDadosESocial.
    ''' </summary>
    Private mESNroProcesso8INSS As String
    Private mESNroProcesso9INSS As String
    Private mESNroProcesso10INSS As String
    Private mESNroProcesso11INSS As String
    Private mESNroProcesso12INSS As String
    Private mESNroProcesso13INSS As String
    Private mESNroProcesso14INSS As String
    Private mESNroProcesso15INSS As String

    ''' <summary>
    ''' Only stores the reference. The Nothing test in MontaSetESocial is the only check made on it.
    ''' </summary>
    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal value As ADODB.Connection)
            mCnx = value
        End Set
    End Property

    ''' <summary>True: the processual model is in use, so process numbers 8 to 15 are read.</summary>
    Public WriteOnly Property ExpProc() As Boolean
        Set(ByVal value As Boolean)
            ' Must be set before MontaSetESocial if the first rubric, which that method copies at
            ' once, is to carry process numbers 8 to 15.
            mExpProc = value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' This value is never overwritten from the recordset. When it is left blank or holds only
    ''' spaces, MontaSetESocial filters on its pCodEmpresa argument instead.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public ReadOnly Property CodigoRubrica() As Short
        Get
            CodigoRubrica = mCodigoRubrica
        End Get
    End Property

    Public ReadOnly Property Denominacao() As String
        Get
            Denominacao = mDenominacao
        End Get
    End Property

    Public ReadOnly Property Tipo() As String
        Get
            Tipo = mTipo
        End Get
    End Property

    ''' <summary>
    ''' Like every ES property, this holds 0 or "" when the column is NULL or no rubric is current,
    ''' never Nothing.
    ''' </summary>
    Public ReadOnly Property ESNatRub() As Short
        Get
            ESNatRub = mESNatRub
        End Get
    End Property

    Public ReadOnly Property ESInformativa() As Short
        Get
            ESInformativa = mESInformativa
        End Get
    End Property

    Public ReadOnly Property ESINSS() As Short
        Get
            ESINSS = mESINSS
        End Get
    End Property

    Public ReadOnly Property ESIRRF() As Short
        Get
            ESIRRF = mESIRRF
        End Get
    End Property

    Public ReadOnly Property ESFGTS() As Short
        Get
            ESFGTS = mESFGTS
        End Get
    End Property

    Public ReadOnly Property ESContrSind() As Short
        Get
            ESContrSind = mESContrSind
        End Get
    End Property

    Public ReadOnly Property ESCPRP() As Short
        Get
            ESCPRP = mESCPRP
        End Get
    End Property

    Public ReadOnly Property EStetoRemun() As Short
        Get
            EStetoRemun = mEStetoRemun
        End Get
    End Property

    Public ReadOnly Property ESObservacao() As String
        Get
            ESObservacao = mESObservacao
        End Get
    End Property

    ''' <summary>
    ''' An empty string means either a NULL column or no current rubric, so check Retorno before
    ''' treating it as "no process".
    ''' </summary>
    Public ReadOnly Property ESNroProcessoINSS() As String
        Get
            ESNroProcessoINSS = mESNroProcessoINSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcessoINSS() As Short
        Get
            ESExtDecProcessoINSS = mESExtDecProcessoINSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso1INSS() As String
        Get
            ESNroProcesso1INSS = mESNroProcesso1INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso1INSS() As Short
        Get
            ESExtDecProcesso1INSS = mESExtDecProcesso1INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso2INSS() As String
        Get
            ESNroProcesso2INSS = mESNroProcesso2INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso2INSS() As Short
        Get
            ESExtDecProcesso2INSS = mESExtDecProcesso2INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso3INSS() As String
        Get
            ESNroProcesso3INSS = mESNroProcesso3INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso3INSS() As Short
        Get
            ESExtDecProcesso3INSS = mESExtDecProcesso3INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso4INSS() As String
        Get
            ESNroProcesso4INSS = mESNroProcesso4INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso4INSS() As Short
        Get
            ESExtDecProcesso4INSS = mESExtDecProcesso4INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso5INSS() As String
        Get
            ESNroProcesso5INSS = mESNroProcesso5INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso5INSS() As Short
        Get
            ESExtDecProcesso5INSS = mESExtDecProcesso5INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso6INSS() As String
        Get
            ESNroProcesso6INSS = mESNroProcesso6INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso6INSS() As Short
        Get
            ESExtDecProcesso6INSS = mESExtDecProcesso6INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso7INSS() As String
        Get
            ESNroProcesso7INSS = mESNroProcesso7INSS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso7INSS() As Short
        Get
            ESExtDecProcesso7INSS = mESExtDecProcesso7INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcessoIRRF() As String
        Get
            ESNroProcessoIRRF = mESNroProcessoIRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso1IRRF() As String
        Get
            ESNroProcesso1IRRF = mESNroProcesso1IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso2IRRF() As String
        Get
            ESNroProcesso2IRRF = mESNroProcesso2IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso3IRRF() As String
        Get
            ESNroProcesso3IRRF = mESNroProcesso3IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso4IRRF() As String
        Get
            ESNroProcesso4IRRF = mESNroProcesso4IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso5IRRF() As String
        Get
            ESNroProcesso5IRRF = mESNroProcesso5IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso6IRRF() As String
        Get
            ESNroProcesso6IRRF = mESNroProcesso6IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso7IRRF() As String
        Get
            ESNroProcesso7IRRF = mESNroProcesso7IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso8IRRF() As String
        Get
            ESNroProcesso8IRRF = mESNroProcesso8IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso9IRRF() As String
        Get
            ESNroProcesso9IRRF = mESNroProcesso9IRRF
        End Get
    End Property

    Public ReadOnly Property ESNroProcessoFGTS() As String
        Get
            ESNroProcessoFGTS = mESNroProcessoFGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso1FGTS() As String
        Get
            ESNroProcesso1FGTS = mESNroProcesso1FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso2FGTS() As String
        Get
            ESNroProcesso2FGTS = mESNroProcesso2FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso3FGTS() As String
        Get
            ESNroProcesso3FGTS = mESNroProcesso3FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso4FGTS() As String
        Get
            ESNroProcesso4FGTS = mESNroProcesso4FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso5FGTS() As String
        Get
            ESNroProcesso5FGTS = mESNroProcesso5FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso6FGTS() As String
        Get
            ESNroProcesso6FGTS = mESNroProcesso6FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso7FGTS() As String
        Get
            ESNroProcesso7FGTS = mESNroProcesso7FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso8FGTS() As String
        Get
            ESNroProcesso8FGTS = mESNroProcesso8FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso9FGTS() As String
        Get
            ESNroProcesso9FGTS = mESNroProcesso9FGTS
        End Get
    End Property

    Public ReadOnly Property ESNroProcessoSIND() As String
        Get
            ESNroProcessoSIND = mESNroProcessoSIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso1SIND() As String
        Get
            ESNroProcesso1SIND = mESNroProcesso1SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso2SIND() As String
        Get
            ESNroProcesso2SIND = mESNroProcesso2SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso3SIND() As String
        Get
            ESNroProcesso3SIND = mESNroProcesso3SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso4SIND() As String
        Get
            ESNroProcesso4SIND = mESNroProcesso4SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso5SIND() As String
        Get
            ESNroProcesso5SIND = mESNroProcesso5SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso6SIND() As String
        Get
            ESNroProcesso6SIND = mESNroProcesso6SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso7SIND() As String
        Get
            ESNroProcesso7SIND = mESNroProcesso7SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso8SIND() As String
        Get
            ESNroProcesso8SIND = mESNroProcesso8SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso9SIND() As String
        Get
            ESNroProcesso9SIND = mESNroProcesso9SIND
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso1RPPS() As String
        Get
            ESNroProcesso1RPPS = mESNroProcesso1RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso1RPPS() As Short
        Get
            ESExtDecProcesso1RPPS = mESExtDecProcesso1RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso2RPPS() As String
        Get
            ESNroProcesso2RPPS = mESNroProcesso2RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso2RPPS() As Short
        Get
            ESExtDecProcesso2RPPS = mESExtDecProcesso2RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso3RPPS() As String
        Get
            ESNroProcesso3RPPS = mESNroProcesso3RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso3RPPS() As Short
        Get
            ESExtDecProcesso3RPPS = mESExtDecProcesso3RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso4RPPS() As Short
        Get
            ESExtDecProcesso4RPPS = mESExtDecProcesso4RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso5RPPS() As String
        Get
            ESNroProcesso5RPPS = mESNroProcesso5RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso5RPPS() As Short
        Get
            ESExtDecProcesso5RPPS = mESExtDecProcesso5RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso6RPPS() As String
        Get
            ESNroProcesso6RPPS = mESNroProcesso6RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso6RPPS() As Short
        Get
            ESExtDecProcesso6RPPS = mESExtDecProcesso6RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso7RPPS() As String
        Get
            ESNroProcesso7RPPS = mESNroProcesso7RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso7RPPS() As Short
        Get
            ESExtDecProcesso7RPPS = mESExtDecProcesso7RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso8RPPS() As String
        Get
            ESNroProcesso8RPPS = mESNroProcesso8RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso8RPPS() As Short
        Get
            ESExtDecProcesso8RPPS = mESExtDecProcesso8RPPS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso9RPPS() As String
        Get
            ESNroProcesso9RPPS = mESNroProcesso9RPPS
        End Get
    End Property

    Public ReadOnly Property ESExtDecProcesso9RPPS() As Short
        Get
            ESExtDecProcesso9RPPS = mESExtDecProcesso9RPPS
        End Get
    End Property

    ''' <summary>
    ''' Empty whenever ExpProc was False at the time this row was copied, even if the table column
    ''' holds a number.
    ''' </summary>
    Public ReadOnly Property ESNroProcesso8INSS() As String
        Get
            ESNroProcesso8INSS = mESNroProcesso8INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso9INSS() As String
        Get
            ESNroProcesso9INSS = mESNroProcesso9INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso10INSS() As String
        Get
            ESNroProcesso10INSS = mESNroProcesso10INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso11INSS() As String
        Get
            ESNroProcesso11INSS = mESNroProcesso11INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso12INSS() As String
        Get
            ESNroProcesso12INSS = mESNroProcesso12INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso13INSS() As String
        Get
            ESNroProcesso13INSS = mESNroProcesso13INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso14INSS() As String
        Get
            ESNroProcesso14INSS = mESNroProcesso14INSS
        End Get
    End Property

    Public ReadOnly Property ESNroProcesso15INSS() As String
        Get
            ESNroProcesso15INSS = mESNroProcesso15INSS
        End Get
    End Property

    '= Monta o set das rubricas para o eSocial
    ''' <summary>
    ''' Reads the rubrics for the branch pNroFilial of company pCodEmpresa. The rubric table has no
    ''' branch: the rubrics are those of the owner company, or of the branch's company when no owner
    ''' is set.
    ''' </summary>
    Public Sub MontaSetESocial(ByVal pCodEmpresa As String, ByVal pNroFilial As Short)

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short

        ' This check runs before the error handler is armed and before mDset is cleared, so a
        ' missing connection leaves the previous recordset and members as they were.
        If mCnx Is Nothing Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetESocial", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' From here any runtime error, including one from Execute or from the copy routines, jumps
        ' to ErrorHandler.
        On Error GoTo ErrorHandler

        ' Dropping the old set first means a failure in translation or execution leaves no stale
        ' rows for LeProximo to walk. fMoveProximo then reports Retorno 1 at once.
        mDset = Nothing

        ' The text is written in CR77Lib's own notation and handed to CR_Traduz. Only the
        ' translated CR_SQLGerado is ever sent to the connection.
        uwsqlTxt = "SELECT * FROM RUBRICA"
        ' The owner company wins when set. For example, CodEmpresa "05" filters on 05 whatever
        ' pCodEmpresa is, while a CodEmpresa of "" or "  " filters on pCodEmpresa, say "01".
        uwsqlTxt = uwsqlTxt & " WHERE rubCodEmpresa = $[" & If(Trim(mCodEmpresa) = "", pCodEmpresa, mCodEmpresa) & "]"
        ' The ascending order is the order in which LeProximo and LeProximoESocial deliver
        ' rubrics. For example, codes 30, 10 and 20 come back as 10, 20, 30.
        uwsqlTxt = uwsqlTxt & " ORDER BY rubCodigoRubrica ASC"

        With CR77Lib.oSQL
            ' On failure the library's message and the generated text are both shown, so the
            ' faulty query can be seen in the dialog.
            If .CR_Traduz(uwsqlTxt, False) = False Then
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetESocial", 0)
                ' mDset is already Nothing at this point, so later LeProximo calls end with
                ' Retorno 1 rather than reading an old set.
                mRetorno = 2
                Exit Sub
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' EOF on a freshly opened recordset means the company has no rubrics. The copies below
        ' then take their defaults, so CodigoRubrica is 0 and Denominacao is "".
        mRetorno = If(mDset.EOF, 1, 0)
        ' Both groups are copied for the first row, so a caller reads rubric one straight away and
        ' calls LeProximoESocial for each later one until Retorno is 1.
        sMoveDados()
        sMoveDadosESocial()

        Exit Sub

ErrorHandler:
        ' Clearing mDset makes later LeProximo calls end with Retorno 1. The members are not
        ' recopied here, so Retorno 2 must be checked before they are read.
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetESocial", 0)
        mDset = Nothing
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances to the next rubric but refreshes only code, name and type. Use it when the eSocial
    ''' properties are not needed, since they keep the values of an earlier row.
    ''' </summary>
    Public Sub LeProximo()

        ' A runtime error during the move or the copy is neither reported nor turned into Retorno
        ' 2. Callers learn of the end only through Retorno 1.
        On Error Resume Next

        ' When fMoveProximo returns False nothing is copied, so the members still describe the
        ' last rubric read.
        If fMoveProximo() Then sMoveDados()

    End Sub

    ''' <summary>
    ''' The full-row counterpart of LeProximo, and the call to use in a loop after MontaSetESocial
    ''' when building S-1010 data.
    ''' </summary>
    Public Sub LeProximoESocial()

        On Error Resume Next

        ' With rubrics 10, 20 and 30, MontaSetESocial shows 10 and two calls here show 20 and 30.
        ' A third call gives Retorno 1 while the properties still hold 30.
        If fMoveProximo() Then
            sMoveDados()
            sMoveDadosESocial()
        End If

    End Sub

    ' Moves to the next rubric; False (Retorno 1) past the last one.
    Private Function fMoveProximo() As Boolean

        ' This happens before any MontaSetESocial, after a failed one, or after a missing
        ' connection at the first call.
        If mDset Is Nothing Then
            mRetorno = 1
            Return False
        End If

        ' MoveNext comes before the EOF test, so EOF here means the row just left was the last
        ' one. Retorno is not set to 0 on success and keeps the 0 from MontaSetESocial.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Return False
        End If

        Return True

    End Function

    ' The value of a column of the current row, or pVazio when it is NULL or there is no row.
    Private Function fCampo(ByVal pNome As String, ByVal pVazio As Object) As Object
        ' Returning pVazio for a missing set or an EOF cursor lets both copy routines run with no
        ' row; the constructor relies on this to set its starting values.
        If mDset Is Nothing Then Return pVazio
        If mDset.EOF Then Return pVazio
        ' A NULL column becomes the default passed in. For example, a NULL rubESIRRF gives 0 and a
        ' NULL rubDenominacao gives "".
        If IsDBNull(mDset.Fields(pNome).Value) Then Return pVazio
        ' With Option Strict Off, the returned Object is converted to the member's type at
        ' assignment. A numeric column read into a Short must therefore lie within -32768 to
        ' 32767.
        Return mDset.Fields(pNome).Value
    End Function

    ' Copies the rubric's own columns of the current row.
    Private Sub sMoveDados()
        ' Column names carry the rub prefix while the properties drop it. A renamed column fails
        ' only at run time, because Fields is looked up by string.
        mCodigoRubrica = fCampo("rubCodigoRubrica", 0)
        mDenominacao = fCampo("rubDenominacao", "")
        mTipo = fCampo("rubTipo", "")
    End Sub

    ' Copies the eSocial columns of the current row; process numbers 8 to 15 only with ExpProc.
    Private Sub sMoveDadosESocial()
        ' Numeric columns default to 0 and text columns to "", matching the types of the members
        ' they fill.
        mESNatRub = fCampo("rubESNatRub", 0)
        mESInformativa = fCampo("rubESInformativa", 0)
        mESINSS = fCampo("rubESINSS", 0)
        mESIRRF = fCampo("rubESIRRF", 0)
        mESFGTS = fCampo("rubESFGTS", 0)
        mESContrSind = fCampo("rubESContrSind", 0)
        mESCPRP = fCampo("rubESCPRP", 0)
        mEStetoRemun = fCampo("rubEStetoRemun", 0)
        mESObservacao = fCampo("rubESObservacao", "")
        ' INSS is read as a number and ExtDec pair for the unnumbered process and then for 1 to 7.
        mESNroProcessoINSS = fCampo("rubESNroProcessoINSS", "")
        mESExtDecProcessoINSS = fCampo("rubESExtDecProcessoINSS", 0)
        mESNroProcesso1INSS = fCampo("rubESNroProcesso1INSS", "")
        mESExtDecProcesso1INSS = fCampo("rubESExtDecProcesso1INSS", 0)
        mESNroProcesso2INSS = fCampo("rubESNroProcesso2INSS", "")
        mESExtDecProcesso2INSS = fCampo("rubESExtDecProcesso2INSS", 0)
        mESNroProcesso3INSS = fCampo("rubESNroProcesso3INSS", "")
        mESExtDecProcesso3INSS = fCampo("rubESExtDecProcesso3INSS", 0)
        mESNroProcesso4INSS = fCampo("rubESNroProcesso4INSS", "")
        mESExtDecProcesso4INSS = fCampo("rubESExtDecProcesso4INSS", 0)
        mESNroProcesso5INSS = fCampo("rubESNroProcesso5INSS", "")
        mESExtDecProcesso5INSS = fCampo("rubESExtDecProcesso5INSS", 0)
        mESNroProcesso6INSS = fCampo("rubESNroProcesso6INSS", "")
        mESExtDecProcesso6INSS = fCampo("rubESExtDecProcesso6INSS", 0)
        mESNroProcesso7INSS = fCampo("rubESNroProcesso7INSS", "")
        mESExtDecProcesso7INSS = fCampo("rubESExtDecProcesso7INSS", 0)
        ' IRRF is read here, then FGTS and SIND, each as the unnumbered process followed by 1 to
        ' 9.
        mESNroProcessoIRRF = fCampo("rubESNroProcessoIRRF", "")
        mESNroProcesso1IRRF = fCampo("rubESNroProcesso1IRRF", "")
        mESNroProcesso2IRRF = fCampo("rubESNroProcesso2IRRF", "")
        mESNroProcesso3IRRF = fCampo("rubESNroProcesso3IRRF", "")
        mESNroProcesso4IRRF = fCampo("rubESNroProcesso4IRRF", "")
        mESNroProcesso5IRRF = fCampo("rubESNroProcesso5IRRF", "")
        mESNroProcesso6IRRF = fCampo("rubESNroProcesso6IRRF", "")
        mESNroProcesso7IRRF = fCampo("rubESNroProcesso7IRRF", "")
        mESNroProcesso8IRRF = fCampo("rubESNroProcesso8IRRF", "")
        mESNroProcesso9IRRF = fCampo("rubESNroProcesso9IRRF", "")
        mESNroProcessoFGTS = fCampo("rubESNroProcessoFGTS", "")
        mESNroProcesso1FGTS = fCampo("rubESNroProcesso1FGTS", "")
        mESNroProcesso2FGTS = fCampo("rubESNroProcesso2FGTS", "")
        mESNroProcesso3FGTS = fCampo("rubESNroProcesso3FGTS", "")
        mESNroProcesso4FGTS = fCampo("rubESNroProcesso4FGTS", "")
        mESNroProcesso5FGTS = fCampo("rubESNroProcesso5FGTS", "")
        mESNroProcesso6FGTS = fCampo("rubESNroProcesso6FGTS", "")
        mESNroProcesso7FGTS = fCampo("rubESNroProcesso7FGTS", "")
        mESNroProcesso8FGTS = fCampo("rubESNroProcesso8FGTS", "")
        mESNroProcesso9FGTS = fCampo("rubESNroProcesso9FGTS", "")
        mESNroProcessoSIND = fCampo("rubESNroProcessoSIND", "")
        mESNroProcesso1SIND = fCampo("rubESNroProcesso1SIND", "")
        mESNroProcesso2SIND = fCampo("rubESNroProcesso2SIND", "")
        mESNroProcesso3SIND = fCampo("rubESNroProcesso3SIND", "")
        mESNroProcesso4SIND = fCampo("rubESNroProcesso4SIND", "")
        mESNroProcesso5SIND = fCampo("rubESNroProcesso5SIND", "")
        mESNroProcesso6SIND = fCampo("rubESNroProcesso6SIND", "")
        mESNroProcesso7SIND = fCampo("rubESNroProcesso7SIND", "")
        mESNroProcesso8SIND = fCampo("rubESNroProcesso8SIND", "")
        mESNroProcesso9SIND = fCampo("rubESNroProcesso9SIND", "")
        ' The RPPS columns are read as number and ExtDec pairs from 1 to 9, following the members
        ' declared for them.
        mESNroProcesso1RPPS = fCampo("rubESNroProcesso1RPPS", "")
        mESExtDecProcesso1RPPS = fCampo("rubESExtDecProcesso1RPPS", 0)
        mESNroProcesso2RPPS = fCampo("rubESNroProcesso2RPPS", "")
        mESExtDecProcesso2RPPS = fCampo("rubESExtDecProcesso2RPPS", 0)
        mESNroProcesso3RPPS = fCampo("rubESNroProcesso3RPPS", "")
        mESExtDecProcesso3RPPS = fCampo("rubESExtDecProcesso3RPPS", 0)
        mESExtDecProcesso4RPPS = fCampo("rubESExtDecProcesso4RPPS", 0)
        mESNroProcesso5RPPS = fCampo("rubESNroProcesso5RPPS", "")
        mESExtDecProcesso5RPPS = fCampo("rubESExtDecProcesso5RPPS", 0)
        mESNroProcesso6RPPS = fCampo("rubESNroProcesso6RPPS", "")
        mESExtDecProcesso6RPPS = fCampo("rubESExtDecProcesso6RPPS", 0)
        mESNroProcesso7RPPS = fCampo("rubESNroProcesso7RPPS", "")
        mESExtDecProcesso7RPPS = fCampo("rubESExtDecProcesso7RPPS", 0)
        mESNroProcesso8RPPS = fCampo("rubESNroProcesso8RPPS", "")
        mESExtDecProcesso8RPPS = fCampo("rubESExtDecProcesso8RPPS", 0)
        mESNroProcesso9RPPS = fCampo("rubESNroProcesso9RPPS", "")
        mESExtDecProcesso9RPPS = fCampo("rubESExtDecProcesso9RPPS", 0)
        ' Fields is looked up by these names only inside this branch. With ExpProc False, a table
        ' without these columns is still read without raising an ADO error.
        If mExpProc Then
            mESNroProcesso8INSS = fCampo("rubESNroProcesso8INSS", "")
            mESNroProcesso9INSS = fCampo("rubESNroProcesso9INSS", "")
            mESNroProcesso10INSS = fCampo("rubESNroProcesso10INSS", "")
            mESNroProcesso11INSS = fCampo("rubESNroProcesso11INSS", "")
            mESNroProcesso12INSS = fCampo("rubESNroProcesso12INSS", "")
            mESNroProcesso13INSS = fCampo("rubESNroProcesso13INSS", "")
            mESNroProcesso14INSS = fCampo("rubESNroProcesso14INSS", "")
            mESNroProcesso15INSS = fCampo("rubESNroProcesso15INSS", "")
        Else
            ' Blanking rather than skipping keeps numbers from a row read while ExpProc was True
            ' from carrying over to later rows.
            mESNroProcesso8INSS = ""
            mESNroProcesso9INSS = ""
            mESNroProcesso10INSS = ""
            mESNroProcesso11INSS = ""
            mESNroProcesso12INSS = ""
            mESNroProcesso13INSS = ""
            mESNroProcesso14INSS = ""
            mESNroProcesso15INSS = ""
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        ' The constructor starts with no connection or recordset, so MontaSetESocial must follow a
        ' BD assignment before any data is available.
        mCnx = Nothing
        mDset = Nothing
        ' A blank value makes MontaSetESocial use its pCodEmpresa argument unless the caller sets
        ' CodEmpresa first.
        mCodEmpresa = ""
        mRetorno = 1
        ' Both copy routines run with mDset Nothing, so fCampo returns every default: numbers 0
        ' and strings "". Since mExpProc is still False, process numbers 8 to 15 are blanked as
        ' well.
        sMoveDados()
        sMoveDadosESocial()
    End Sub

End Class
