Namespace Global.CRAudit80

    ''' <summary>
    ''' The audit trail (CR77Lib.oAudit): CR_Registra writes one row of AUDITORIA with the moment,
    ''' the user (CR_aUserID, else the signed-in user), the company (CR_aCodEmpresa, else the
    ''' session's), the module, the station and the text.
    ''' </summary>
    Public Class CR_Audit

        Public CR_aCodEmpresa As String = ""
        Public CR_aUserID As String = ""

        Public Sub CR_Registra(ByVal pTexto As String)
            Dim sUsuario As String = If(CR_aUserID <> "", CR_aUserID, DraneRio.CR77LibLogin.HSIS.UsrNome)
            Dim sEmpresa As String = If(CR_aCodEmpresa <> "", CR_aCodEmpresa, DraneRio.CR77LibLogin.HSIS.CodEmpresa)
            DraneRio.CR77Lib.CR_sExecutaParam("INSERT INTO AUDITORIA (audDataHora, audCodUsuario, audCodEmpresa, audNroModulo, audNroEstacao, audTexto)" &
                                              " VALUES (CURRENT_TIMESTAMP, ?, ?, ?, ?, ?)", "CR_Registra",
                                              sUsuario, sEmpresa, CStr(DraneRio.CR77LibLogin.HSIS.NroModulo), CStr(DraneRio.CR77LibLogin.HSIS.NroEstacao), Left(pTexto, 500))
        End Sub

    End Class

End Namespace
