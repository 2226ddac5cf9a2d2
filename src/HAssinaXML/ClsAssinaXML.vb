Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml

Namespace Global.HAssinaXML

    ' Signs eSocial event files with the company's certificate: the A1 file (.pfx, no password)
    ' that branch parameter 900 names, or, with no file, the certificate of the user's store
    ' whose serial the branch saved. Also reads a certificate's data for the certificate screen.
    Public Class ClsAssinaXML

        ' Signs pArquivo in place with an enveloped signature over the whole document (RSA-SHA256,
        ' SHA-256 digest, C14N, the certificate in KeyInfo), added as the root's last child.
        ' pSerial is the serial saved for the branch (empty: whichever certificate the file holds).
        ' Returns 0 when signed, 1 when the file can't be read, 2 when no certificate with a
        ' private key fits, 3 when signing or writing fails.
        Public Function AssinarArquivo(ByVal pArquivo As String, ByVal pSerial As String, Optional ByVal pCaminhoCertificado As String = "") As Short
            Dim oDoc As New XmlDocument
            Dim oCert As X509Certificate2
            Dim oAssinatura As SignedXml
            Dim oRef As New Reference("")
            Dim oChave As New KeyInfo
            Dim oConfig As New XmlWriterSettings

            Try
                oDoc.PreserveWhitespace = True
                oDoc.Load(pArquivo)
            Catch
                Return 1
            End Try

            oCert = fCertificado(pSerial, pCaminhoCertificado)
            If oCert Is Nothing Then Return 2

            Try
                oAssinatura = New SignedXml(oDoc)
                oAssinatura.SigningKey = oCert.GetRSAPrivateKey()
                oAssinatura.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl
                oAssinatura.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url
                oRef.AddTransform(New XmlDsigEnvelopedSignatureTransform())
                oRef.AddTransform(New XmlDsigC14NTransform())
                oRef.DigestMethod = SignedXml.XmlDsigSHA256Url
                oAssinatura.AddReference(oRef)
                oChave.AddClause(New KeyInfoX509Data(oCert))
                oAssinatura.KeyInfo = oChave
                oAssinatura.ComputeSignature()
                oDoc.DocumentElement.AppendChild(oDoc.ImportNode(oAssinatura.GetXml(), True))

                oConfig.Encoding = New UTF8Encoding(False)
                Using oEscritor As XmlWriter = XmlWriter.Create(pArquivo, oConfig)
                    oDoc.Save(oEscritor)
                End Using
            Catch
                Return 3
            End Try
            Return 0
        End Function

        ' Reads the certificate of the file pCaminhoCertificado or, with no file, the pIndice-th
        ' certificate of the user's store whose subject holds pBusca. Returns "PJ=" CNPJ "RZ=" name
        ' "DV=" expiry (dd/mm/yyyy) "NS=" serial, or "" when there is none. An ICP-Brasil subject
        ' name is "NAME:CNPJ".
        Public Function LeCertificado(ByVal pIndice As Integer, ByVal pCaminhoCertificado As String, ByVal pBusca As String) As String
            Dim oCert As X509Certificate2 = Nothing
            Dim oAchados As X509Certificate2Collection
            Dim sNome As String

            Try
                If pCaminhoCertificado <> "" Then
                    oCert = fCertificado("", pCaminhoCertificado)
                Else
                    Using oLoja As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                        oLoja.Open(OpenFlags.ReadOnly)
                        oAchados = oLoja.Certificates.Find(X509FindType.FindBySubjectName, pBusca, False)
                        If pIndice < oAchados.Count Then oCert = oAchados(pIndice)
                    End Using
                End If
            Catch
                oCert = Nothing
            End Try
            If oCert Is Nothing Then Return ""

            sNome = oCert.GetNameInfo(X509NameType.SimpleName, False)
            If InStrRev(sNome, ":") = 0 Then
                Return "PJ=RZ=" & sNome & "DV=" & oCert.NotAfter.ToString("dd/MM/yyyy") & "NS=" & oCert.SerialNumber
            End If
            Return "PJ=" & Mid(sNome, InStrRev(sNome, ":") + 1) & "RZ=" & Left(sNome, InStrRev(sNome, ":") - 1) & _
                   "DV=" & oCert.NotAfter.ToString("dd/MM/yyyy") & "NS=" & oCert.SerialNumber
        End Function

        ' The certificate with a private key out of the .pfx file, or out of the user's store when no
        ' file is named (branch parameter 900 may hold the web service's address instead); with a
        ' serial, only the certificate of that serial. Nothing when none fits.
        Private Function fCertificado(ByVal pSerial As String, ByVal pCaminhoCertificado As String) As X509Certificate2
            Dim oCerts As New X509Certificate2Collection

            Try
                If pCaminhoCertificado <> "" AndAlso IO.File.Exists(pCaminhoCertificado) Then
                    oCerts.Import(pCaminhoCertificado, "", X509KeyStorageFlags.Exportable)
                Else
                    Using oLoja As New X509Store(StoreName.My, StoreLocation.CurrentUser)
                        oLoja.Open(OpenFlags.ReadOnly)
                        oCerts.AddRange(oLoja.Certificates)
                    End Using
                    If pSerial = "" Then Return Nothing
                End If
            Catch
                Return Nothing
            End Try

            For Each oCert As X509Certificate2 In oCerts
                If oCert.HasPrivateKey AndAlso (pSerial = "" OrElse String.Compare(oCert.SerialNumber, pSerial, True) = 0) Then
                    Return oCert
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
