Namespace Global.CRLgnMgr80

    ''' <summary>
    ''' The profile of a user who signed in: the user's code and access level, with the level's name and
    ''' the level's default privileges.
    ''' </summary>
    Public Class CRPerfil
        Public CR_UserID As String = ""
        Public CR_UserNivel As Short
        Public CR_UserNomeNivel As String = ""
        Public CR_UserPrivilegioNivel As String = ""
    End Class

End Namespace
