Imports System.Data.Common
Imports System.IO

' The members of CR77Lib that reach the report engine and the spreadsheet.
Partial Module CR77Lib

    ''' <summary>The logon the report engine uses, taken from the session's connection string.</summary>
    Public ReadOnly CR_oRegConexao As New CRRegConexao

    Public Class CRRegConexao

        ''' <summary>The database server and database, as "server/database".</summary>
        Public ReadOnly Property FonteDados As String
            Get
                Return fValor("server", "host", "data source") & "/" & fValor("database", "initial catalog")
            End Get
        End Property

        Public ReadOnly Property UserID As String
            Get
                Return fValor("uid", "user id", "user", "username")
            End Get
        End Property

        Public ReadOnly Property UserPWD As String
            Get
                Return fValor("pwd", "password")
            End Get
        End Property

        Private Shared Function fValor(ByVal ParamArray pChaves() As String) As String
            Dim oCnx As New DbConnectionStringBuilder

            oCnx.ConnectionString = HSIS.BDCnxString
            For Each sChave As String In pChaves
                If oCnx.ContainsKey(sChave) Then Return CStr(oCnx(sChave))
            Next
            Return ""
        End Function

    End Class

    ''' <summary>
    ''' The path of a report file (name without extension) in the program's Relatorios folder. The
    ''' screens always pass False and 0: this program keeps no customer-specific or per-module
    ''' reports.
    ''' </summary>
    Public Function CR_f76MontaNomeExterno(ByVal pNome As String, ByVal pCustomizado As Boolean, ByVal pModulo As Short) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Relatorios", pNome & ".rpt")
    End Function

    ''' <summary>
    ''' Exports a grid to a spreadsheet named pNome: every column, down to the last row with
    ''' something in it (the screens pad their grids with empty rows). The workbook is saved in
    ''' the temporary folder as pNome.xml and the spreadsheet program is shown.
    ''' </summary>
    Public Sub GridToXcell(ByVal pGrid As VBLibrary.VB6MSFlexGrid, ByVal pNome As String)
        Dim oExcel As Object
        Dim oPasta As Object
        Dim oPlanilha As Object
        Dim iLin As Integer
        Dim iCol As Integer
        Dim iUltLin As Integer = -1

        On Error GoTo TrataErro

        For iLin = 0 To pGrid.Rows - 1
            For iCol = 0 To pGrid.Cols - 1
                If Trim(pGrid.TextMatrix(iLin, iCol)) <> "" Then iUltLin = iLin
            Next
        Next

        oExcel = VBLibrary.VB6Methods.CreateObject6("Excel.Application", "")
        oPasta = oExcel.Workbooks.Add()
        oPlanilha = oPasta.Worksheets(1)
        oPlanilha.Name = pNome
        For iLin = 0 To iUltLin
            For iCol = 0 To pGrid.Cols - 1
                oPlanilha.Cells(iLin + 1, iCol + 1).Value = pGrid.TextMatrix(iLin, iCol)
            Next
        Next
        oPasta.SaveAs(HSIS.DiretorioTemp & pNome & ".xml")
        oExcel.Visible = True
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação para planilha", 0)
    End Sub

End Module
