Imports System.Net
Imports System.Text
Imports System.Xml

' Stand-in for the maker's eSocial web service (WebServiceH.asmx), which takes the event batches
' the program leaves ready and relays them to the government's eSocial service. That service can't
' be reached from here: this HTTP server on the machine answers the three calls the communication
' panel makes (HTTP GET, as the panel's WebRequest sends them, to the address of branch parameter
' 900) and does the relay's work on the program's database itself:
'   WebServiceH.asmx/Envia_Lotes                   sends the built batches (Lotes.EnviaLotes)
'   WebServiceH.asmx/Consulta_Lotes                queries the sent batches (Lotes.ConsultaLotes)
'   WebServiceH.asmx/Consulta_Lote?pProtocolo=...  queries one batch again (Lotes.ConsultaLote)
' It answers as an .asmx does over HTTP GET, one <string> of text; the panel doesn't read it.
' Started as: mono WebServiceH.exe <port> <.config file whose BDCnxString setting names the database>
Namespace WebServiceH

    Module Servidor

        Sub Main(ByVal args As String())
            Dim iPorta As Integer = If(args.Length > 0, CInt(args(0)), 8077)
            Dim sCnx As String = fConexao(If(args.Length > 1, args(1), "DraneRio.exe.config"))
            Dim oOuvinte As New HttpListener

            oOuvinte.Prefixes.Add("http://localhost:" & iPorta & "/")
            oOuvinte.Prefixes.Add("http://127.0.0.1:" & iPorta & "/")
            oOuvinte.Start()
            Console.WriteLine("WebServiceH: http://localhost:" & iPorta & "/WebServiceH.asmx")

            ' One call at a time: each works on the batches as the one before left them.
            Do
                Dim oContexto As HttpListenerContext = oOuvinte.GetContext()
                Dim iCodigo As Integer = 200
                Dim sTexto As String
                Try
                    sTexto = fAtende(oContexto.Request, sCnx, iCodigo)
                Catch ex As Exception
                    iCodigo = 500
                    sTexto = ex.Message
                End Try
                Console.WriteLine(Now.ToString("HH:mm:ss") & " " & oContexto.Request.RawUrl & " -> " & sTexto)
                sResponde(oContexto.Response, iCodigo, sTexto)
            Loop
        End Sub

        ' The method named by the last part of the path; "//" (the panel's Consulta_Lote adds a
        ' slash of its own after the address) counts as "/".
        Private Function fAtende(ByVal pPedido As HttpListenerRequest, ByVal pCnx As String, ByRef pCodigo As Integer) As String
            Dim sCaminho As String = pPedido.Url.AbsolutePath
            Do While sCaminho.Contains("//")
                sCaminho = sCaminho.Replace("//", "/")
            Loop
            Dim oBD As New ADODB.Connection
            oBD.Open(pCnx)
            Try
                Select Case sCaminho.ToLowerInvariant()
                    Case "/webserviceh.asmx/envia_lotes"
                        Return Lotes.EnviaLotes(oBD)
                    Case "/webserviceh.asmx/consulta_lotes"
                        Return Lotes.ConsultaLotes(oBD)
                    Case "/webserviceh.asmx/consulta_lote"
                        Return Lotes.ConsultaLote(oBD, If(pPedido.QueryString("pProtocolo"), ""))
                End Select
            Finally
                oBD.Close()
            End Try
            pCodigo = 404
            Return "Método desconhecido: " & sCaminho
        End Function

        Private Sub sResponde(ByVal pResposta As HttpListenerResponse, ByVal pCodigo As Integer, ByVal pTexto As String)
            Dim oCorpo As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf &
                                                          "<string xmlns=""http://tempuri.org/"">" & fEscapa(pTexto) & "</string>")
            pResposta.StatusCode = pCodigo
            pResposta.ContentType = "text/xml; charset=utf-8"
            pResposta.KeepAlive = False
            pResposta.ContentLength64 = oCorpo.Length
            pResposta.OutputStream.Write(oCorpo, 0, oCorpo.Length)
            pResposta.Close()
        End Sub

        Private Function fEscapa(ByVal pTexto As String) As String
            Return System.Security.SecurityElement.Escape(pTexto)
        End Function

        ' The connection string of the program's BDCnxString setting in a .config file.
        Private Function fConexao(ByVal pConfig As String) As String
            Dim oDoc As New XmlDocument
            oDoc.Load(pConfig)
            Return oDoc.SelectSingleNode("//setting[@name='BDCnxString']/value").InnerText
        End Function

    End Module

End Namespace
