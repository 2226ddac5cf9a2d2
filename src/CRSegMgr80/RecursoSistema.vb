Namespace Global.CRSegMgr80

    ''' <summary>
    ''' Reads the privileges a user holds over the resources (menu entries) of a module, one
    ''' resource at a time, from RECURSO_USUARIO: set CustomID, NroModulo and CodUsuario, call
    ''' BuscaRecurso and then BuscaProximo while Retorno is 0. Retorno is 0 when a resource was
    ''' read, 1 when there is none (more) and 2 when the search failed.
    ''' </summary>
    Public Class RecursoSistema

        Public CustomID As String = ""
        Public NroModulo As Short
        Public CodUsuario As String = ""

        Private mItemID As String = ""
        Private mPrivilegio As String = ""
        Private mRetorno As Short = 1
        Private mRs As ADODB.Recordset

        Public ReadOnly Property ItemID As String
            Get
                Return mItemID
            End Get
        End Property

        Public ReadOnly Property PrivilegioIndividual As String
            Get
                Return mPrivilegio
            End Get
        End Property

        Public ReadOnly Property Retorno As Short
            Get
                Return mRetorno
            End Get
        End Property

        ''' <summary>
        ''' Starts the search of the user's resources of type pTipoRecurso and reads the first.
        ''' </summary>
        Public Sub BuscaRecurso(ByVal pTipoRecurso As Short)
            Dim sSql As String
            On Error GoTo TrataErro
            mRetorno = 2
            sSql = "SELECT rcuItemID, rcuPrivilegio FROM RECURSO_USUARIO" &
                   " WHERE rcuCodUsuario = $[" & CodUsuario & "]" &
                   " AND rcuNroModulo = %" & NroModulo &
                   " AND rcuTipoRecurso = %" & pTipoRecurso &
                   " AND (rcuCustomID = $[" & CustomID & "] OR rcuCustomID = $[@@])" &
                   " ORDER BY rcuItemID"
            mRs = DraneRio.CR77Lib.CR_fConsulta(sSql, "RecursoSistema.BuscaRecurso")
            If mRs Is Nothing Then Exit Sub
            sLeRegistro()
            Exit Sub
TrataErro:
            mRetorno = 2
        End Sub

        ''' <summary>
        ''' Reads the next resource of the search begun by BuscaRecurso.
        ''' </summary>
        Public Sub BuscaProximo(ByVal pTipoRecurso As Short)
            On Error GoTo TrataErro
            If mRs Is Nothing Then mRetorno = 1 : Exit Sub
            mRs.MoveNext()
            sLeRegistro()
            Exit Sub
TrataErro:
            mRetorno = 2
        End Sub

        Private Sub sLeRegistro()
            If mRs.EOF Then
                mRetorno = 1
                mItemID = ""
                mPrivilegio = ""
                mRs.Close()
                mRs = Nothing
            Else
                mRetorno = 0
                mItemID = Trim("" & mRs.Fields("rcuItemID").Value)
                mPrivilegio = Trim("" & mRs.Fields("rcuPrivilegio").Value)
            End If
        End Sub

    End Class

End Namespace
