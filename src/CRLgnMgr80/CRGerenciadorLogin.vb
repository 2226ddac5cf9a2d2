Namespace Global.CRLgnMgr80

    ''' <summary>
    ''' The login manager (oLogin): signs users in through the sign-in dialog, which checks the password
    ''' against the users table, and reads their profile.
    ''' </summary>
    Public Class CRGerenciadorLogin

        ' The idle lock asks again every second; while one dialog is open no other is opened.
        Private mDialogoAberto As Boolean

        ''' <summary>Signs in the given user again (the password only). Nothing when refused or
        ''' cancelled.</summary>
        Public Function CR_LoginInterno(ByVal pUsuario As String) As CRPerfil
            Return fLogin(pUsuario, True)
        End Function

        ''' <summary>Signs in any user, offering the given one. Nothing when refused or cancelled.</summary>
        Public Function CR_LoginInternoFlexivel(ByVal pUsuario As String) As CRPerfil
            Return fLogin(pUsuario, False)
        End Function

        ''' <summary>Changes the user's password. True when it was changed.</summary>
        Public Function CR_TrocaSenha(ByVal pUsuario As String) As Boolean
            If mDialogoAberto Then Return False
            mDialogoAberto = True
            Try
                Return Acesso.DialogoAcesso.TrocaSenha(DraneRio.CR77LibLogin.HSIS.BDConexao, pUsuario)
            Finally
                mDialogoAberto = False
            End Try
        End Function

        Private Function fLogin(ByVal pUsuario As String, ByVal pUsuarioFixo As Boolean) As CRPerfil
            Dim sUsuario As String
            Dim rs As ADODB.Recordset
            Dim oPerfil As New CRPerfil

            If mDialogoAberto Then Return Nothing
            mDialogoAberto = True
            Try
                sUsuario = Acesso.DialogoAcesso.Entra(DraneRio.CR77LibLogin.HSIS.BDConexao, pUsuario, pUsuarioFixo)
            Finally
                mDialogoAberto = False
            End Try
            If sUsuario = "" Then Return Nothing

            rs = DraneRio.CR77LibLogin.CR_f77Consulta("SELECT usrCodUsuario, usrNivel, usrNomeNivel, usrPrivilegioNivel FROM USUARIO WHERE usrCodUsuario = ?", sUsuario)
            If rs.EOF Then Return Nothing
            oPerfil.CR_UserID = "" & rs("usrCodUsuario").Value
            oPerfil.CR_UserNivel = rs("usrNivel").Value
            oPerfil.CR_UserNomeNivel = "" & rs("usrNomeNivel").Value
            oPerfil.CR_UserPrivilegioNivel = "" & rs("usrPrivilegioNivel").Value
            Return oPerfil
        End Function

    End Class

End Namespace
