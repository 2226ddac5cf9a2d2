' Stand-in for Excel, which cannot be had here. The program reaches it as it reached Excel, through
' CreateObject("Excel.Application"), and drives it late-bound: Workbooks.Add, Worksheets(1),
' Name, Cells(row, column).Value, SaveAs and Visible. The cells are kept in memory; SaveAs writes
' the workbook as an XML spreadsheet (the Excel 2003 XML format), which spreadsheet programs open.
' These classes are compiled into the program, so that CreateObject finds them by their ProgId.
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace Global.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>
        ''' Visible is only stored here, while in Excel setting it to True shows the application
        ''' window.
        ''' </summary>
        Public Visible As Boolean
        Public ReadOnly Workbooks As New Workbooks
    End Class

    Public Class Workbooks
        Private ReadOnly maPastas As New List(Of Workbook)

        Public Function Add() As Workbook
            Dim oPasta As New Workbook

            maPastas.Add(oPasta)
            Return oPasta
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly maPlanilhas As New List(Of Worksheet)

        Public Sub New()
            maPlanilhas.Add(New Worksheet("Plan1"))
        End Sub

        ''' <summary>A sheet by its number, from 1.</summary>
        Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
            Get
                Return maPlanilhas(Index - 1)
            End Get
        End Property

        ''' <summary>Writes the workbook to a file as an XML spreadsheet.</summary>
        Public Sub SaveAs(ByVal Filename As String)
            Dim oConfig As New XmlWriterSettings
            Const NS As String = "urn:schemas-microsoft-com:office:spreadsheet"

            oConfig.Indent = True
            Using oXml As XmlWriter = XmlWriter.Create(Filename, oConfig)
                oXml.WriteStartDocument()
                oXml.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                oXml.WriteStartElement("Workbook", NS)
                oXml.WriteAttributeString("xmlns", "ss", Nothing, NS)
                For Each oPlanilha As Worksheet In maPlanilhas
                    oXml.WriteStartElement("Worksheet", NS)
                    oXml.WriteAttributeString("Name", NS, oPlanilha.Name)
                    oXml.WriteStartElement("Table", NS)
                    For iLin As Integer = 1 To oPlanilha.UltimaLinha
                        oXml.WriteStartElement("Row", NS)
                        For iCol As Integer = 1 To oPlanilha.UltimaColuna
                            oXml.WriteStartElement("Cell", NS)
                            oXml.WriteStartElement("Data", NS)
                            oXml.WriteAttributeString("Type", NS, "String")
                            oXml.WriteString(oPlanilha.Valor(iLin, iCol))
                            oXml.WriteEndElement()
                            oXml.WriteEndElement()
                        Next
                        oXml.WriteEndElement()
                    Next
                    oXml.WriteEndElement()
                    oXml.WriteEndElement()
                Next
                oXml.WriteEndElement()
            End Using
        End Sub
    End Class

    Public Class Worksheet
        Public Name As String
        Private ReadOnly maCelulas As New Dictionary(Of Long, String)
        Friend UltimaLinha As Integer
        Friend UltimaColuna As Integer

        Friend Sub New(ByVal pNome As String)
            Name = pNome
        End Sub

        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                ' Any row and column are taken here, while Excel raises an error for an index
                ' below 1 or past the sheet's last row or column.
                Return New Range(Me, RowIndex, ColumnIndex)
            End Get
        End Property

        Friend Property Valor(ByVal pLin As Integer, ByVal pCol As Integer) As String
            Get
                Dim sValor As String = ""

                maCelulas.TryGetValue(CLng(pLin) * 16384 + pCol, sValor)
                Return sValor
            End Get
            Set(ByVal Value As String)
                maCelulas(CLng(pLin) * 16384 + pCol) = Value
                UltimaLinha = Math.Max(UltimaLinha, pLin)
                UltimaColuna = Math.Max(UltimaColuna, pCol)
            End Set
        End Property
    End Class

    ''' <summary>One cell of a sheet.</summary>
    Public Class Range
        Private ReadOnly mPlanilha As Worksheet
        Private ReadOnly mLin As Integer
        Private ReadOnly mCol As Integer

        Friend Sub New(ByVal pPlanilha As Worksheet, ByVal pLin As Integer, ByVal pCol As Integer)
            mPlanilha = pPlanilha
            mLin = pLin
            mCol = pCol
        End Sub

        Public Property Value As Object
            Get
                Return mPlanilha.Valor(mLin, mCol)
            End Get
            Set(ByVal Value As Object)
                ' The value is kept as its CStr text and read back as a String, so a number or
                ' date comes back as text, unlike Excel.
                mPlanilha.Valor(mLin, mCol) = CStr(Value)
            End Set
        End Property
    End Class

End Namespace
