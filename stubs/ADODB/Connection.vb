Imports MySqlConnector

' Stand-in for ADODB (COM): the Connection, handed on to MySqlConnector (MariaDB). ConnectionString
' is a MySqlConnector connection string. Execute runs a statement (or a batch of statements split by
' ";") and returns its rows in a Recordset that is read into memory at once, so several recordsets
' can be open on one connection; a statement that returns no rows gives a closed Recordset. Every
' statement runs in autocommit, except between BeginTrans and CommitTrans or RollbackTrans.
Namespace ADODB

    Public Class Connection

        Private mCnx As MySqlConnection
        Private mConnectionString As String = ""

        Public Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
            Set(ByVal Value As String)
                mConnectionString = Value
            End Set
        End Property

        Public ReadOnly Property State() As Integer
            Get
                If mCnx IsNot Nothing AndAlso mCnx.State = System.Data.ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
                Return ObjectStateEnum.adStateClosed
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = "")
            If ConnectionString <> "" Then mConnectionString = ConnectionString
            ' ADO's values: TINYINT stays a number, CHAR(36) stays text, zero dates do not fail, and
            ' "@" inside the text is left to the server.
            Dim lCsb As New MySqlConnectionStringBuilder(mConnectionString)
            lCsb.TreatTinyAsBoolean = False
            lCsb.GuidFormat = MySqlGuidFormat.None
            lCsb.ConvertZeroDateTime = True
            lCsb.AllowUserVariables = True
            mCnx = New MySqlConnection(lCsb.ConnectionString)
            mCnx.Open()
        End Sub

        Public Sub Close()
            If mCnx IsNot Nothing Then mCnx.Close()
            mCnx = Nothing
        End Sub

        ' Options (command type, adExecuteNoRecords) change nothing here: rows are returned when
        ' the statement gives them.
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Dim lCmd As New MySqlCommand(CommandText, mCnx)
            Return Executa(lCmd, RecordsAffected)
        End Function

        Public Sub BeginTrans()
            Execute("START TRANSACTION")
        End Sub

        Public Sub CommitTrans()
            Execute("COMMIT")
        End Sub

        Public Sub RollbackTrans()
            Execute("ROLLBACK")
        End Sub

        Friend ReadOnly Property Cnx() As MySqlConnection
            Get
                Return mCnx
            End Get
        End Property

        ' Runs the command and keeps the first result that has columns; the results that follow
        ' (a batch) are run through so that every statement takes effect. A call from another thread
        ' waits its turn, as COM queues calls into the connection's apartment.
        Friend Shared Function Executa(ByVal pCmd As MySqlCommand, ByRef pRecordsAffected As Object) As Recordset
            Dim lRs As New Recordset
            SyncLock pCmd.Connection
                Using lReader As MySqlDataReader = pCmd.ExecuteReader()
                    Do
                        If lReader.FieldCount > 0 AndAlso lRs.State = ObjectStateEnum.adStateClosed Then
                            lRs.Carrega(lReader)
                        Else
                            Do While lReader.Read()
                            Loop
                        End If
                    Loop While lReader.NextResult()
                    lReader.Close()
                    pRecordsAffected = lReader.RecordsAffected
                End Using
            End SyncLock
            Return lRs
        End Function

    End Class

    ''' <summary>The COM class name of Connection (New ADODB.ConnectionClass).</summary>
    Public Class ConnectionClass
        Inherits Connection
    End Class

End Namespace
