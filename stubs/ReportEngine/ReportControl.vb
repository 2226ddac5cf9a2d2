' Stand-in for the outside report engine, which opened the program's report files (.rpt), ran
' them against the database and showed them in a preview window. That engine cannot be had here.
' This stand-in takes the same job (report file, logon, selection formula, formulas, window) and,
' when the report is printed, writes all of it to a text file named after the report in
' OutputDirectory, so that the program's print buttons run through and what they asked for can
' be read.
Imports System.IO
Imports System.Text

Namespace Global.ReportEngine

    Public Class ReportControl

        Public ReportFileName As String = ""
        Public SelectionFormula As String = ""
        Public Connect As String = ""
        Public WindowTitle As String = ""
        Public WindowLeft As Integer
        Public WindowTop As Integer
        Public WindowWidth As Integer
        Public WindowHeight As Integer
        Public OutputDirectory As String = ""

        Public LastErrorNumber As Integer
        Public LastErrorString As String = ""
        ''' <summary>The file the last print wrote.</summary>
        Public LastOutputFile As String = ""

        Private ReadOnly mFormulas As New SortedDictionary(Of Integer, String)

        ''' <summary>The report's formulas by number, each "Name= 'value'".</summary>
        Public Property Formulas(ByVal Index As Integer) As String
            Get
                If mFormulas.ContainsKey(Index) Then Return mFormulas(Index)
                Return ""
            End Get
            Set(ByVal Value As String)
                mFormulas(Index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Prints the report: writes the job to OutputDirectory\&lt;report name&gt;.txt. False, with
        ''' LastErrorNumber and LastErrorString, when there is no report file name or the file cannot
        ''' be written.
        ''' </summary>
        Public Function PrintReport() As Boolean
            Dim sNome As String
            Dim sPasta As String
            Dim oTexto As New StringBuilder

            LastErrorNumber = 0
            LastErrorString = ""
            If Trim(ReportFileName) = "" Then
                LastErrorNumber = 20500
                LastErrorString = "No report file name was given."
                Return False
            End If

            ' The report's name, whichever separators its path was written with.
            sNome = Mid(ReportFileName, Math.Max(InStrRev(ReportFileName, "\"), InStrRev(ReportFileName, "/")) + 1)
            If InStr(sNome, ".") > 0 Then sNome = Left(sNome, InStrRev(sNome, ".") - 1)
            sPasta = OutputDirectory
            If sPasta = "" Then sPasta = Path.GetTempPath()
            If Not (sPasta.EndsWith("\") Or sPasta.EndsWith("/")) Then sPasta = sPasta & Path.DirectorySeparatorChar

            oTexto.AppendLine("Report file: " & ReportFileName)
            oTexto.AppendLine("Window: " & WindowTitle & " (" & WindowLeft & ", " & WindowTop & ", " & WindowWidth & " x " & WindowHeight & ")")
            oTexto.AppendLine("Logon: " & fSemSenha(Connect))
            oTexto.AppendLine("Selection formula: " & SelectionFormula)
            For Each oFormula As KeyValuePair(Of Integer, String) In mFormulas
                oTexto.AppendLine("Formula " & oFormula.Key & ": " & oFormula.Value)
            Next

            Try
                File.WriteAllText(sPasta & sNome & ".txt", oTexto.ToString(), Encoding.UTF8)
            Catch ex As Exception
                LastErrorNumber = 20501
                LastErrorString = ex.Message
                Return False
            End Try
            LastOutputFile = sPasta & sNome & ".txt"
            Return True
        End Function

        ''' <summary>The logon without its password.</summary>
        Private Shared Function fSemSenha(ByVal pConnect As String) As String
            Dim aPartes As New List(Of String)

            For Each sParte As String In Split(pConnect, ";")
                If Not UCase(Trim(sParte)).StartsWith("PWD=") Then aPartes.Add(sParte)
            Next
            Return Join(aPartes.ToArray(), ";")
        End Function

    End Class

End Namespace
