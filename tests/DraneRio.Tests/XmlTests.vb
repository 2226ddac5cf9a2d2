Imports System.IO
Imports System.Linq
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports Xunit
Imports DraneRio

' The eSocial XML part: an event export writes one signed file per event into the XML folder of
' company parameter 4, and the signer refuses a certificate that is not the branch's. (The batch
' builder's refusal without a licence is StartupTests.LoteSemLicencaERecusado.)
Public Class XmlTests
    Implements IClassFixture(Of BaseLimpa)

    ' The throw-away A1 certificate (no password) that run.sh makes for the tests.
    Private ReadOnly mCertificado As String = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")

    ''' <summary>
    ''' Seeds two S-2220 events and one exam row, then points company parameter 4 at a fresh folder.
    ''' It runs the export inside NaTela and checks the file count, the chosen fields and the
    ''' signature against the same certificate.
    ''' </summary>
    <Fact>
    Public Sub ExportacaoS2220_GravaUmArquivoAssinadoPorEvento()
        ' The folder ends with a separator, so the file paths below and the expected success
        ' message can both be built by plain concatenation.
        Dim sPasta As String = fPastaNova()
        Dim oDoc As New XmlDocument
        Dim oNs As XmlNamespaceManager
        Dim oAssinatura As SignedXml

        Mdi()
        ' Clearing both tables for the company lets reruns start with only the seeded events;
        ' leftover rows would add files and break the count of 2.
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB WHERE CodEmpresa = ?", HSIS.CodEmpresa)
        sExecuta("DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE CodEmpresa = ?", HSIS.CodEmpresa)
        ' chvIdentificacao is Right(sId, 4), so the two events get "0001" and "0002", and only
        ' "0001" has an exam row.
        For Each sId As String In New String() {"ID1112223330001812024011510000000001", "ID1112223330001812024011510000000002"}
            sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB (CodEmpresa, DataGeracao, HoraGeracao, NroFilial, chvIdentificacao, Evento, idEvento, indRetificacao, tpAmb, procEmi, verProc, " &
                     "tpInscricao, nrInscricao, cpfTrab, ESTipoVinculo, matricula, tpASO, dtASO, resultadoASO, nomeMedico, nrCRM, ufCRM) " &
                     "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                     HSIS.CodEmpresa, "2024-01-15", "10:00:00", "1", Right(sId, 4), "S-2220", sId, "1", "2", "1", "8.0", "1", "11222333", "12345678909", "1", "MAT01",
                     "0", "2024-01-10", "1", "ANA MEDICA", "12345", "SP")
        Next
        ' The exam row shares company, date, time, branch and key "0001" with the first event,
        ' which is how it ends up under that event's aso. Its indResultado is "0", which the
        ' indResult check below depends on.
        sExecuta("INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES (CodEmpresa, DataGeracao, HoraGeracao, NroFilial, chvIdentificacao, dtASO, tpASO, dtExame, procRealizado, ordemExame, indResultado) " &
                 "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", HSIS.CodEmpresa, "2024-01-15", "10:00:00", "1", "0001", "2024-01-10", "0", "2024-01-10", "295", "1", "0")
        ' Deleting before inserting leaves exactly one parameter 4 row, holding the new folder,
        ' for CR_f77GetParamEmpESocial to read.
        sExecuta("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = ? AND EmpNroSequencial = 4", HSIS.CodEmpresa)
        sExecuta("INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpConteudoParam) VALUES (?, 4, ?)", HSIS.CodEmpresa, sPasta)

        ' Clearing first means the Contains check below can only match messages from this export.
        Mensagens.Clear()
        NaTela(Sub()
                   ' As the company choice loads them: the XML folder of company parameter 4 and the
                   ' branch's certificate; then what the S-2220 screen's export runs.
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
                   ' Set to 2, the same value as the tpAmb seeded in the rows.
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   ' This is the same file the signature is verified against at the end of the
                   ' test.
                   CR77LibWS_eSocial.vCaminhoCertificado = mCertificado
                   ' The date uses the screen's dd/mm/yyyy form, and together with the time it
                   ' names the generation seeded as "2024-01-15" and "10:00:00".
                   CR77LibWS_eSocial.pGeraXML2220("15/01/2024", "10:00:00", True)
               End Sub)

        ' EndsWith accepts any prefix, but the text must end with the folder, its separator and a
        ' trailing space.
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " "))
        ' One file per seeded idEvento, each named S2220_ followed by that id.
        Assert.Equal(2, Directory.GetFiles(sPasta, "S2220_*.xml").Length)
        ' This is set before Load so whitespace survives as written; without it, the canonicalized
        ' content would differ from what was signed and CheckSignature would fail.
        oDoc.PreserveWhitespace = True
        oDoc.Load(sPasta & "S2220_ID1112223330001812024011510000000001.xml")
        oNs = New XmlNamespaceManager(oDoc.NameTable)
        ' The event's elements sit in this namespace, so every XPath below needs the prefix to
        ' match them.
        oNs.AddNamespace("e", "http://www.esocial.gov.br/schema/evt/evtMonit/v_S_01_02_00")
        Assert.Equal("ID1112223330001812024011510000000001", oDoc.SelectSingleNode("/e:eSocial/e:evtMonit/@Id", oNs).Value)
        Assert.Equal("12345678909", oDoc.SelectSingleNode("//e:ideVinculo/e:cpfTrab", oNs).InnerText)
        Assert.Equal("MAT01", oDoc.SelectSingleNode("//e:ideVinculo/e:matricula", oNs).InnerText)
        ' procRealizado comes only from the exam row, so finding it shows the exam was joined to
        ' event "0001".
        Assert.Equal("295", oDoc.SelectSingleNode("//e:aso/e:exame/e:procRealizado", oNs).InnerText)
        ' Fields the row leaves empty stay out: no NIS, and no exam result while indResultado is 0.
        Assert.Null(oDoc.SelectSingleNode("//e:ideVinculo/e:nisTrab", oNs))
        Assert.Null(oDoc.SelectSingleNode("//e:exame/e:indResult", oNs))

        oAssinatura = New SignedXml(oDoc)
        ' Takes the first Signature element in the XML-DSig namespace, wherever the signer placed
        ' it.
        oAssinatura.LoadXml(CType(oDoc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.Equal(SignedXml.XmlDsigRSASHA256Url, oAssinatura.SignatureMethod)
        ' Passing True checks only the signature value against the certificate's public key and
        ' skips chain validation. The empty password matches the password-less test certificate.
        Assert.True(oAssinatura.CheckSignature(New X509Certificate2(mCertificado, ""), True))
    End Sub

    ' The S-1200 screen's export of a worker with complementary data and a health plan: dates in
    ' the layout's format (yyyy-MM-dd, not the screen's dd/mm/yyyy), and infoPerApur and
    ' infoSaudeColet as groups around each ideEstabLot and detOper.
    <Fact>
    Public Sub ExportacaoS1200_DatasNoFormatoDoLeiauteEGrupos()
        ' The competence comes from today, so the screen's competence field finds the generation
        ' seeded under today's date.
        Dim sPasta As String = fPastaNova()
        Dim sCompet As String = Format(Today, "yyyyMM")
        Dim aChave As String()
        Dim oDoc As New XmlDocument
        Dim oNs As XmlNamespaceManager

        Mdi()
        ' aChave holds the five leading key columns in table order. Every insert starts its column
        ' list with them and concatenates its own values, so the order must stay the same.
        aChave = {Format(Today, "yyyy-MM-dd"), "23:59:59", HSIS.CodEmpresa, sCompet, "11144477735"}
        ' Rows are deleted by date, time and company only, which clears every competence and
        ' worker for that generation across all five tables.
        For Each sTabela As String In New String() {"ESO_S1200_REMUN", "ESO_S1200_REMUN_REC", "ESO_S1200_REMUN_REC_ITENS", "ESO_S1200_REMUN_REC_PLSAUOP", "ESO_S1200_REMUN_REC_PLSAUOPDP"}
            sExecuta("DELETE FROM " & sTabela & " WHERE DataGeracao = ? AND HoraGeracao = ? AND CodEmpresa = ?", aChave(0), aChave(1), aChave(2))
        Next
        sExecuta("INSERT INTO ESO_S1200_REMUN (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, NroFilial, CodPessoa, chvIdentificacao, Evento, idEvento, " &
                 "indRetificacao, indApuracao, perApuracao, tpAmb, procEmi, verProc, tpInscricao, nrInscricao, infComplNmTrab, infComplDtNascto) " &
                 "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                 aChave.Concat({"1", "103", "103", "S-1200", "ID1112223330001812024011523595900001", "1", "1", Format(Today, "yyyy-MM"), "2", "1", "8.0", "1", "11222333", "CARLA DIAS", "1979-01-05"}).ToArray())
        ' ideRecPgto "1" and CodPessoa "103" are repeated in the item, plan and dependent rows,
        ' linking them to this payment.
        sExecuta("INSERT INTO ESO_S1200_REMUN_REC (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ideRecPgto, CodPessoa, codCateg) VALUES (?, ?, ?, ?, ?, ?, ?, ?)",
                 aChave.Concat({"1", "103", "701"}).ToArray())
        sExecuta("INSERT INTO ESO_S1200_REMUN_REC_ITENS (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ideRecPgto, CodPessoa, ideEstabLotTpInsc, " &
                 "ideEstabLotNrInsc, ideEstabLotCodLotacao, codRubr, ideTabRubr, vrRubr) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                 aChave.Concat({"1", "103", "1", "11222333000181", "L01", "1", "HUMARUBR", "1200"}).ToArray())
        sExecuta("INSERT INTO ESO_S1200_REMUN_REC_PLSAUOP (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ideRecPgto, CodPessoa, ideEstabLotTpInsc, " &
                 "ideEstabLotNrInsc, ideEstabLotCodLotacao, cnpjOper, regANS, vrPgTit) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                 aChave.Concat({"1", "103", "1", "11222333000181", "L01", "44555666000177", "123456", "150"}).ToArray())
        ' cnpjOper matches the plan row, which places this dependent under that operator's
        ' detOper.
        sExecuta("INSERT INTO ESO_S1200_REMUN_REC_PLSAUOPDP (DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, ideRecPgto, CodPessoa, ideEstabLotTpInsc, " &
                 "ideEstabLotNrInsc, ideEstabLotCodLotacao, cnpjOper, NroSeq, tpDep, nmDep, dtNasctoDep, vlrPgDep) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                 aChave.Concat({"1", "103", "1", "11222333000181", "L01", "44555666000177", "1", "03", "LUCAS DIAS", "2010-02-10", "50"}).ToArray())

        Mensagens.Clear()
        NaTela(Sub()
                   ' The folder is set directly here instead of through company parameter 4.
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   CR77LibWS_eSocial.vCaminhoCertificado = mCertificado
                   Mdi().mnueSocMensal_000.PerformClick()
                   ' Single throws if the menu click opened no form of this type, or more than
                   ' one.
                   Dim o As f77ESOS1200RemunRGPS = System.Windows.Forms.Application.OpenForms.OfType(Of f77ESOS1200RemunRGPS)().Single()
                   Try
                       ' The competence typed lists its generations, the newest first.
                       o.txeCompet.Text = sCompet
                       ' Index 0 selects the first generation in the list, which the comment above
                       ' says is the newest.
                       o.lstLista.ListIndex = 0
                       o.cmdExportacao.PerformClick()
                   Finally
                       ' Closing in Finally keeps a failed export from leaving a form open for a
                       ' later Single lookup.
                       o.Close()
                   End Try
               End Sub)

        Assert.Contains(Mensagens, Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " "))
        oDoc.Load(sPasta & "S1200_ID1112223330001812024011523595900001.xml")
        oNs = New XmlNamespaceManager(oDoc.NameTable)
        oNs.AddNamespace("e", "http://www.esocial.gov.br/schema/evt/evtRemun/v_S_01_02_00")
        ' The ?. operator turns a missing node into Nothing, so the assertion reports a mismatch
        ' instead of throwing NullReferenceException.
        Assert.Equal("1979-01-05", oDoc.SelectSingleNode("//e:ideTrabalhador/e:infoComplem/e:dtNascto", oNs)?.InnerText)
        Assert.Equal("L01", oDoc.SelectSingleNode("//e:dmDev/e:infoPerApur/e:ideEstabLot/e:codLotacao", oNs)?.InnerText)
        ' The dependent's birth date was stored as yyyy-MM-dd and must appear unchanged in
        ' detPlano.
        Assert.Equal("2010-02-10", oDoc.SelectSingleNode("//e:ideEstabLot/e:remunPerApur/e:infoSaudeColet/e:detOper/e:detPlano/e:dtNascto", oNs)?.InnerText)
    End Sub

    <Fact>
    Public Sub Assinatura_ComSerialDeOutroCertificado_Recusa()
        Dim sArquivo As String = fPastaNova() & "S2220_ID1.xml"
        Dim oAssina As New HAssinaXML.ClsAssinaXML

        File.WriteAllText(sArquivo, "<eSocial><evtMonit Id=""ID1""/></eSocial>")

        ' The serial "0A0B0C" is not the certificate's, and AssinarArquivo is expected to return 2
        ' as a Short.
        Assert.Equal(2S, oAssina.AssinarArquivo(sArquivo, "0A0B0C", mCertificado))
        ' The unchanged text shows that no Signature element was written when the signer refused.
        Assert.Equal("<eSocial><evtMonit Id=""ID1""/></eSocial>", File.ReadAllText(sArquivo))
    End Sub

    ''' <summary>
    ''' Each value is bound positionally to the next ? as an adVarChar input, so the values must
    ''' follow the placeholders' order. Math.Max keeps the declared size at least 1 for empty
    ''' strings.
    ''' </summary>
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
        ' The GUID in "N" format gives every call its own folder, so file counts never see another
        ' test's output.
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-xml-" & Guid.NewGuid().ToString("N"))

        Directory.CreateDirectory(sPasta)
        Return sPasta & Path.DirectorySeparatorChar
    End Function

End Class
