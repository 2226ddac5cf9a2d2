Imports System.Security.Cryptography.X509Certificates
Imports VBLibrary

''' <summary>
''' Licence and key checks. The customer's key comes from the maker's licence server, and every
''' licensed feature is checked against it there; with no key nothing is licensed. The company's
''' certificate key is checked when a company is chosen.
''' </summary>
Module CR77LibLicenca

    ''' <summary>Modules as the licence knows them.</summary>
    Public Enum eModulos
        PainelComunicacaoESocial = 32
    End Enum

    ''' <summary>Features of a module as the licence knows them.</summary>
    Public Enum eFuncionalidades
        CriarLoteEnvio = 120100032
    End Enum

    ''' <summary>The version the licence was issued for, shown in the status bar.</summary>
    Public gVersaoLicenca As String = ""

    Private mChaveCliente As String = ""
    Private oServidorLicenca As New Licenca.ServidorLicenca

    ''' <summary>
    ''' Fetches the customer's key and licensed version from the licence server. False when it gives
    ''' none: the module then runs with no key, and gVersaoLicenca says so.
    ''' </summary>
    Public Function fBuscaChaveClienteNaMitadex() As Boolean
        Dim sChave As String = ""
        Dim sVersao As String = ""

        If oServidorLicenca.BuscaChaveCliente(HSIS.CustomID, HSIS.VERSAO, sChave, sVersao) And sChave <> "" Then
            mChaveCliente = sChave
            gVersaoLicenca = sVersao
            Return True
        End If
        mChaveCliente = ""
        gVersaoLicenca = "sem licença"
        Return False
    End Function

    ''' <summary>
    ''' True when the customer's key licenses the feature pFuncionalidade of module pModulo, as the
    ''' licence server answers. With no key, False.
    ''' </summary>
    Public Function CR_f77VerificaLicenca(ByVal pModulo As Integer, ByVal pFuncionalidade As Integer) As Boolean
        If mChaveCliente = "" Then Return False
        Return oServidorLicenca.VerificaLicenca(mChaveCliente, pModulo, pFuncionalidade)
    End Function

    ''' <summary>
    ''' Checks the chosen company's certificate key (ESO_CERTIFICADO_DIGITAL.ChaveCript, loaded into
    ''' vSerialCertificado): it must name a certificate of the user's store, or the certificate file of
    ''' branch parameter 900 must be there. Otherwise the user is warned that events can't be signed.
    ''' </summary>
    Public Function fVerificaChaveCripto() As Boolean
        Dim oLoja As X509Store

        On Error GoTo TrataErro
        If Trim(vSerialCertificado) <> "" Then
            If vCaminhoCertificado <> "" AndAlso IO.File.Exists(vCaminhoCertificado) Then Return True
            oLoja = New X509Store(StoreName.My, StoreLocation.CurrentUser)
            oLoja.Open(OpenFlags.ReadOnly)
            fVerificaChaveCripto = oLoja.Certificates.Find(X509FindType.FindBySerialNumber, Trim(vSerialCertificado), False).Count > 0
            oLoja.Close()
            If fVerificaChaveCripto Then Exit Function
        End If
TrataErro:
        VB6Methods.MsgBox6("A chave do certificado digital da empresa " & HSIS.CodEmpresa & " não foi encontrada! Os eventos do eSocial não poderão ser assinados.", MsgBoxStyle.Exclamation, "Certificado Digital")
        Return False
    End Function

End Module
