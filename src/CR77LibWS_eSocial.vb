' Holds the shared eSocial settings as public module fields, such as the certificate serial and
' path, the XML and batch output folders and the import folders. It also counts the XML files in a
' folder. The count walks every file of the folder through a late-bound Scripting.FileSystemObject
' and reports failures through oErr.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6ModuleAutoInstance
Imports VBLibrary.VB6Helpers
Imports VBLibrary.VB6ArrayMethods
Imports ADODB
Imports VBLibrary.VB6FileSystemObject
Partial Module CR77LibWS_eSocial
    Private iFilialResp As Short
    Private oFilial As New o76Filial
    '------------------------------------------------------------------------------------
    'DECLARACOES GERA XML PARA O PIS WEBSERVICE
    '------------------------------------------------------------------------------------
    Public gTipoAmbAtualeSocial As Integer
    Public vSerialCertificado As String = ""
    Public vCaminhoCertificado As String = ""
    Public gCaminhoGeraXMLeSocial As String = ""
    Public gCaminhoGeraLOTEeSocial As String = ""
    Private oParFil As New o77ParametroFilialEsocial
    Public gAbrirSomenteEvento As Boolean
    Public fso As New VBLibrary.VB6FileSystemObject
    Public gCaminhoImportaXMLSoc As String = ""
    Public gCaminhoImportadoXMLSoc As String = ""
    ' The Exportado mark of an event row whose XML was generated for transmission.
    Public Const sFlagTransmitido_S As String = "S"
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd%, ByVal lpOperation$, ByVal lpFile$, ByVal lpParameters$, ByVal lpDirectory$, ByVal nShowCmd%) As Integer
    Public Function CR_77ContaArquivosXML(ByVal vCaminho As String) As Integer
        '------------------------------------------------------------------------------------
        'FUNCAO PARA CONTAR A QUANTIDADE DE ARQ. XMLS NO DIRETORIO
        '------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim vFSO As Object
        Dim vPasta As Object
        Dim vArquivo As Object

        Dim vQtdeArquivos As Short

        Dim vDados() As Object

        vQtdeArquivos = 0

        ' Slot 0 stays empty, so each match takes the next index and the upper bound equals the
        ' match count; with no matches it stays 0.
        ReDim vDados(0)

        vFSO = VBLibrary.VB6Methods.CreateObject6("Scripting.FileSystemObject", "")
        vPasta = vFSO.GetFolder(vCaminho)

        For Each vArquivo In vPasta.Files
            ' Only the last three characters are compared, lowercased, so a.xml, b.XML and c.txt
            ' give a count of 2.
            If LCase(Right(vArquivo.Name, 3)) = "xml" Then
                vQtdeArquivos = vQtdeArquivos + 1
                ReDim Preserve vDados(vQtdeArquivos)
                vDados(vQtdeArquivos) = vArquivo
            End If
        Next

        CR_77ContaArquivosXML = UBound6(vDados, 1)

        vFSO = Nothing
        vPasta = Nothing

TrataSaida:
        Exit Function

' Any failure, such as a missing folder, shows the error and exits, returning 0 when it happens
' before the count is set.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
        Resume
    End Function
End Module
