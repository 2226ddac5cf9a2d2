Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

' The eSocial XML part: an event export writes one signed file per event into the XML folder,
' the batch builder stays behind the licence check, and the signer refuses a certificate that is
' not the branch's.
Public Class XmlTests

    ' The throw-away A1 certificate (no password) that run.sh makes for the tests.
    Private ReadOnly mCertificado As String = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")

    <Fact>
    Public Sub ExportacaoS2220_GravaUmArquivoAssinadoPorEvento()
        Dim sPasta As String = fPastaNova()
        Dim oDoc As New XmlDocument
        Dim oNs As XmlNamespaceManager
        Dim oAssinatura As SignedXml
        Dim asJanelas As List(Of String)

        sIniciaSessao()
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB WHERE CodEmpresa = ?", "1")
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE CodEmpresa = ?", "1")
        For Each sId As String In New String() {"ID1112223330001812024011510000000001", "ID1112223330001812024011510000000002"}
            sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB (CodEmpresa, DataGeracao, HoraGeracao, Evento, idEvento, indRetificacao, tpAmb, procEmi, verProc, " &
                     "tpInscricao, nrInscricao, cpfTrab, ESTipoVinculo, matricula, tpASO, dtASO, resultadoASO, nomeMedico, nrCRM, ufCRM) " &
                     "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                     "1", "2024-01-15", "10:00:00", "S-2220", sId, "1", "2", "1", "8.0", "1", "11222333", "12345678909", "1", "MAT01",
                     "0", "2024-01-10", "1", "ANA MEDICA", "12345", "SP")
        Next
        sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES (CodEmpresa, DataGeracao, HoraGeracao, dtExame, procRealizado, ordemExame, indResultado) " &
                 "VALUES (?, ?, ?, ?, ?, ?, ?)", "1", "2024-01-15", "10:00:00", "2024-01-10", "295", "1", "0")

        ' What the program loads on the company choice: company parameter 4 and the branch's certificate.
        CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
        CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
        CR77LibWS_eSocial.vSerialCertificado = ""
        CR77LibWS_eSocial.vCaminhoCertificado = mCertificado

        asJanelas = fJanelas(Sub() CR77LibWS_eSocial.pGeraXML2220("15/01/2024", "10:00:00", False))

        Assert.Empty(asJanelas)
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
    Public Sub GeracaoDeLote_SemLicenca_Recusa()
        Dim sPastaXML As String = fPastaNova()
        Dim sPastaLote As String = fPastaNova()
        Dim asJanelas As List(Of String)

        sIniciaSessao()
        File.WriteAllText(sPastaXML & "S2220_ID1112223330001812024011510000000001.xml", "<eSocial/>")
        CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPastaXML
        CR77LibWS_eSocial.gCaminhoGeraLOTEeSocial = sPastaLote

        asJanelas = fJanelas(Sub() CR77LibWS_eSocial.CR_77GeraLoteXML(False, ""))

        Assert.Contains("Aviso: Licença de uso do Painel de Comunicação do eSocial inválida!", asJanelas)
        Assert.True(File.Exists(sPastaXML & "S2220_ID1112223330001812024011510000000001.xml"))
        Assert.Empty(Directory.GetFileSystemEntries(sPastaLote))
    End Sub

    <Fact>
    Public Sub Assinatura_ComSerialDeOutroCertificado_Recusa()
        Dim sArquivo As String = fPastaNova() & "S2220_ID1.xml"
        Dim oAssina As New HAssinaXML.ClsAssinaXML

        File.WriteAllText(sArquivo, "<eSocial><evtMonit Id=""ID1""/></eSocial>")

        Assert.Equal(2S, oAssina.AssinarArquivo(sArquivo, "0A0B0C", mCertificado))
        Assert.Equal("<eSocial><evtMonit Id=""ID1""/></eSocial>", File.ReadAllText(sArquivo))
    End Sub

    Private Sub sIniciaSessao()
        If HSIS.BDConexao Is Nothing Then
            HSIS.BDConexao = New ADODB.Connection
            HSIS.BDConexao.Open(Global.DraneRio.My.MySettings.Default.BDCnxString)
        End If
        HSIS.BDClasse = 3
        HSIS.CodEmpresa = "1"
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

    ' Runs pAcao, closing every message box it shows; returns them as "title: text".
    Private Function fJanelas(ByVal pAcao As Action) As List(Of String)
        Dim asVistas As New List(Of String)
        Dim oRelogio As New Timer

        oRelogio.Interval = 200
        AddHandler oRelogio.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms
                    If oForm.GetType().Name = "MessageBoxForm" Then
                        Dim oTexto As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        asVistas.Add(oForm.Text & ": " & CStr(oTexto.GetValue(oForm)))
                        oForm.Close()
                        Exit For
                    End If
                Next
            End Sub
        oRelogio.Start()
        Try
            pAcao()
        Finally
            oRelogio.Stop()
        End Try
        Return asVistas
    End Function

End Class
