Imports System.IO
Imports VBLibrary

''' <summary>
''' The main window's tools: help, calendar, calculator and screen recorder, and the customer's
''' customisations (programs registered for the module in CUSTOMIZACAO, listed in the Customizações menu).
''' </summary>
Module CR77LibFerramentas

    Public oCalend As New CRCalendario

    Private moCustomizacoes As New List(Of Process)

    ''' <summary>The help file's path: it lives beside the program.</summary>
    Public Function CR_f76SetCaminhoAjuda(ByVal pArquivo As String) As String
        Return Path.Combine(VisualBasic6_Support.App6.Path, pArquivo)
    End Function

    ''' <summary>Opens the help file in the help viewer.</summary>
    Public Sub CR_s77ObtemAjuda(ByVal pArquivo As String)
        Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ajuda.exe"), """" & pArquivo & """")
    End Sub

    ''' <summary>Opens the screen recorder; it saves its pictures in the temp folder.</summary>
    Public Sub sAbreGravador()
        Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gravador.exe"), """" & HSIS.DiretorioTemp.TrimEnd("\"c, "/"c) & """")
    End Sub

    ''' <summary>
    ''' True when a program with the window title pTitulo is running: found by its window where the
    ''' system tells titles, or by the process id it leaves in the temp folder as pTitulo.pid.
    ''' </summary>
    Public Function CR_f76Executando(ByVal pTitulo As String) As Boolean
        Dim oProc As Process
        Dim sArquivo As String = Path.Combine(Path.GetTempPath(), pTitulo & ".pid")

        For Each oProc In Process.GetProcesses()
            If oProc.MainWindowTitle = pTitulo Then Return True
        Next
        If Not File.Exists(sArquivo) Then Return False
        Try
            Return Not Process.GetProcessById(CInt(File.ReadAllText(sArquivo))).HasExited
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the module's customisations in the Customizações menu (caption = description, Tag = code):
    ''' they become the elements of the menu array mnuCustomOpc. Returns how many there are; with none
    ''' the menu keeps its empty-list item, disabled.
    ''' </summary>
    Public Function CR_f77CarregaCustomizacoes() As Short
        Dim rs As ADODB.Recordset
        Dim oItens As New List(Of VB6Menu)
        Dim oItem As VB6Menu

        On Error GoTo TrataErro
        rs = CR_f77Consulta("SELECT cusCodigo, cusDescricao FROM CUSTOMIZACAO WHERE cusNroModulo = ? ORDER BY cusCodigo", HSIS.NroModulo)
        Do While Not rs.EOF
            oItem = New VB6Menu
            oItem.Name = "mnuCustomOpc_" & Format(oItens.Count, "000")
            oItem.Text = Trim(rs("cusDescricao").Value)
            oItem.Tag = Trim(rs("cusCodigo").Value)
            oItens.Add(oItem)
            rs.MoveNext()
        Loop
        If oItens.Count = 0 Then
            FMDI.mnuCustomOpc(0).Enabled = False
        Else
            FMDI.mnuCustom.DropDownItems.Clear()
            FMDI.mnuCustom.DropDownItems.AddRange(oItens.ToArray())
            FMDI.mnuCustomOpc = New VB6ControlArray(Of VB6Menu)(oItens.ToArray())
        End If
        Return oItens.Count
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Customizações", 0)
        Return 0
    End Function

    ''' <summary>Runs the program of customisation pCodigo of module pModulo.</summary>
    Public Sub CR_s77ExecutaCustomizacao(ByVal pModulo As Short, ByVal pCodigo As String)
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        rs = CR_f77Consulta("SELECT cusPrograma FROM CUSTOMIZACAO WHERE cusNroModulo = ? AND cusCodigo = ?", pModulo, pCodigo)
        If rs.EOF Then Exit Sub
        moCustomizacoes.Add(Process.Start(Trim(rs("cusPrograma").Value)))
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Customizações", 0)
    End Sub

    ''' <summary>Closes the customisations still running.</summary>
    Public Sub CR_s77FechaCustomizacoes()
        Dim oProc As Process
        For Each oProc In moCustomizacoes
            If oProc IsNot Nothing AndAlso Not oProc.HasExited Then oProc.CloseMainWindow()
        Next
        moCustomizacoes.Clear()
    End Sub

End Module
