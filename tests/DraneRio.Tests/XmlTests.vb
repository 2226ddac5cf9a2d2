Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports Xunit
Imports DraneRio

' The eSocial XML part: an event export writes one signed file per event into the XML folder of
' company parameter 4, and the signer refuses a certificate that is not the branch's. (The batch
' builder's refusal without a licence is StartupTests.LoteSemLicencaERecusado.)
Public Class XmlTests

    ' The throw-away A1 certificate (no password) that run.sh makes for the tests.
    Private ReadOnly mCertificado As String = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")

    <Fact>
    Public Sub ExportacaoS2220_GravaUmArquivoAssinadoPorEvento()
        Dim sPasta As String = fPastaNova()
        Dim oDoc As New XmlDocument
        Dim oNs As XmlNamespaceManager
        Dim oAssinatura As SignedXml

        Mdi()
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB WHERE CodEmpresa = ?", HSIS.CodEmpresa)
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE CodEmpresa = ?", HSIS.CodEmpresa)
        For Each sId As String In New String() {"ID1112223330001812024011510000000001", "ID1112223330001812024011510000000002"}
            sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB (CodEmpresa, DataGeracao, HoraGeracao, Evento, idEvento, indRetificacao, tpAmb, procEmi, verProc, " &
                     "tpInscricao, nrInscricao, cpfTrab, ESTipoVinculo, matricula, tpASO, dtASO, resultadoASO, nomeMedico, nrCRM, ufCRM) " &
                     "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                     HSIS.CodEmpresa, "2024-01-15", "10:00:00", "S-2220", sId, "1", "2", "1", "8.0", "1", "11222333", "12345678909", "1", "MAT01",
                     "0", "2024-01-10", "1", "ANA MEDICA", "12345", "SP")
        Next
        sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES (CodEmpresa, DataGeracao, HoraGeracao, dtExame, procRealizado, ordemExame, indResultado) " &
                 "VALUES (?, ?, ?, ?, ?, ?, ?)", HSIS.CodEmpresa, "2024-01-15", "10:00:00", "2024-01-10", "295", "1", "0")
        sExecuta("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = ? AND EmpNroSequencial = 4", HSIS.CodEmpresa)
        sExecuta("INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpConteudoParam) VALUES (?, 4, ?)", HSIS.CodEmpresa, sPasta)

        Mensagens.Clear()
        NaTela(Sub()
                   ' As the company choice loads them: the XML folder of company parameter 4 and the
                   ' branch's certificate; then what the S-2220 screen's export runs.
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   CR77LibWS_eSocial.vCaminhoCertificado = mCertificado
                   CR77LibWS_eSocial.pGeraXML2220("15/01/2024", "10:00:00", True)
               End Sub)

        Assert.Contains(Mensagens, Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " "))
        Assert.Equal(2, Directory.GetFiles(sPasta, "S2220_*.xml").Length)
        oDoc.PreserveWhitespace = True
        oDoc.Load(sPasta & "S2220_ID1112223330001812024011510000000001.xml")
        oNs = New XmlNamespaceManager(oDoc.NameTable)
        oNs.AddNamespace("e", "http://www.esocial.gov.br/schema/evt/evtMonit/v_S_01_02_00")
        Assert.Equal("ID1112223330001812024011510000000001", oDoc.SelectSingleNode("/e:eSocial/e:evtMonit/@Id", oNs).Value)
        Assert.Equal("12345678909", oDoc.SelectSingleNode("//e:ideVinculo/e:cpfTrab", oNs).InnerText)
        Assert.Equal("MAT01", oDoc.SelectSingleNode("//e:ideVinculo/e:matricula", oNs).InnerText)
        Assert.Equal("295", oDoc.SelectSingleNode("//e:aso/e:exame/e:procRealizado", oNs).InnerText)
        ' Fields the row leaves empty stay out: no NIS, and no exam result while indResultado is 0.
        Assert.Null(oDoc.SelectSingleNode("//e:ideVinculo/e:nisTrab", oNs))
        Assert.Null(oDoc.SelectSingleNode("//e:exame/e:indResult", oNs))

        oAssinatura = New SignedXml(oDoc)
        oAssinatura.LoadXml(CType(oDoc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.Equal(SignedXml.XmlDsigRSASHA256Url, oAssinatura.SignatureMethod)
        Assert.True(oAssinatura.CheckSignature(New X509Certificate2(mCertificado, ""), True))
    End Sub

    <Fact>
    Public Sub Assinatura_ComSerialDeOutroCertificado_Recusa()
        Dim sArquivo As String = fPastaNova() & "S2220_ID1.xml"
        Dim oAssina As New HAssinaXML.ClsAssinaXML

        File.WriteAllText(sArquivo, "<eSocial><evtMonit Id=""ID1""/></eSocial>")

        Assert.Equal(2S, oAssina.AssinarArquivo(sArquivo, "0A0B0C", mCertificado))
        Assert.Equal("<eSocial><evtMonit Id=""ID1""/></eSocial>", File.ReadAllText(sArquivo))
    End Sub

    Private Sub sExecuta(ByVal pSQL As String, ParamArray pValores() As String)
        Dim oCmd As New ADODB.Command

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSQL
        For Each sValor As String In pValores
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
        Next
        oCmd.Execute()
    End Sub

    Private Function fPastaNova() As String
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-xml-" & Guid.NewGuid().ToString("N"))

        Directory.CreateDirectory(sPasta)
        Return sPasta & Path.DirectorySeparatorChar
    End Function

End Class
