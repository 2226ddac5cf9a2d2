Imports DraneRio.CR77LibLogin

Namespace Global.CRRelMgr80

    ''' <summary>
    ''' The report manager the printing screens hold (Report1). It hands the report engine the
    ''' report file, the logon, the selection formula and the formulas; Action(1) prints the
    ''' report, and on failure CodErro and MsgErro tell why. The engine's output goes to the
    ''' session's temporary folder.
    ''' </summary>
    Public Class CRGerenciadorRelatorios

        Private ReadOnly mRelatorio As New ReportEngine.ReportControl
        Private mCodErro As Integer
        Private mMsgErro As String = ""

        Public Property ReportFileName As String
            Get
                Return mRelatorio.ReportFileName
            End Get
            Set(ByVal Value As String)
                mRelatorio.ReportFileName = Value
            End Set
        End Property

        Public Property SelectionFormula As String
            Get
                Return mRelatorio.SelectionFormula
            End Get
            Set(ByVal Value As String)
                mRelatorio.SelectionFormula = Value
            End Set
        End Property

        ''' <summary>Sets formula number pIndice of the report ("Name= 'value'").</summary>
        Public Sub SetFormula(ByVal pFormula As String, ByVal pIndice As Short)
            mRelatorio.Formulas(pIndice) = pFormula
        End Sub

        ''' <summary>The database the report reads, and who logs on to it.</summary>
        Public Sub LogOnServer(ByVal pFonteDados As String, ByVal pUsuario As String, ByVal pSenha As String)
            mRelatorio.Connect = "DSN=" & pFonteDados & ";UID=" & pUsuario & ";PWD=" & pSenha
        End Sub

        ''' <summary>Gives the preview window its title, position and size (CR_s77SetRPreviewDim).</summary>
        Friend Sub CR_sSetJanela(ByVal pTitulo As String, ByVal pEsquerda As Integer, ByVal pTopo As Integer, ByVal pLargura As Integer, ByVal pAltura As Integer)
            With mRelatorio
                .WindowTitle = pTitulo
                .WindowLeft = pEsquerda
                .WindowTop = pTopo
                .WindowWidth = pLargura
                .WindowHeight = pAltura
            End With
        End Sub

        ''' <summary>
        ''' Runs the report: 1, the only action the screens ask for, prints it to the preview. False
        ''' when the engine fails, with CodErro and MsgErro.
        ''' </summary>
        Public Function Action(ByVal pAcao As Short) As Boolean
            mCodErro = 0
            mMsgErro = ""
            mRelatorio.OutputDirectory = HSIS.DiretorioTemp
            If mRelatorio.PrintReport() Then Return True
            mCodErro = mRelatorio.LastErrorNumber
            mMsgErro = mRelatorio.LastErrorString
            Return False
        End Function

        Public ReadOnly Property CodErro As Integer
            Get
                Return mCodErro
            End Get
        End Property

        Public ReadOnly Property MsgErro As String
            Get
                Return mMsgErro
            End Get
        End Property

    End Class

End Namespace
