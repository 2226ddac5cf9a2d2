' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6MSFlexGridBase: the cell store of the VB6 MSFlexGrid and its parameterized properties
' (TextMatrix, ColWidth, ColAlignment, FixedAlignment, MergeCol, MergeRow, RowHeight). They live
' here, in a base class, because the program also calls the accessor-named methods
' (set_ColWidth, get_TextMatrix, ...), which VB6MSFlexGrid declares: a property and a method
' of the accessor's name can't share a class. Widths and heights are in twips, as in VB6.
Imports System.Drawing

Namespace VBLibrary

    Public Class VB6MSFlexGridBase
        Inherits VB6Control

        ''' <summary>Text and formatting of one cell; a cell never written is Nothing.</summary>
        Friend Class GridCell
            Public Text As String = ""
            Public Picture As Image
            Public BackColor As Color = Color.Empty
            Public ForeColor As Color = Color.Empty
            Public FontBold As Boolean
            Public Alignment As Integer = -1
        End Class

        ' Rows of cells, and the per-row and per-column settings (-1 = the default).
        Friend mCells As New List(Of GridCell())
        Friend mRowHeight As New List(Of Integer)
        Friend mMergeRow As New List(Of Boolean)
        Friend mColWidth As New List(Of Integer)
        Friend mColAlignment As New List(Of Integer)
        Friend mFixedAlignment As New List(Of Integer)
        Friend mMergeCol As New List(Of Boolean)
        Friend mCols As Integer
        Friend mFixedRows As Integer = 1
        Friend mFixedCols As Integer = 1

        ' Current cell and the other corner of the selection.
        Friend mRow As Integer = 1
        Friend mCol As Integer = 1
        Friend mRowSel As Integer = 1
        Friend mColSel As Integer = 1

        ' VB6 alignment "general": text to the left, numbers to the right.
        Friend Const flexAlignGeneral As Integer = 9
        Friend Const DefaultColWidthTwips As Integer = 960

        Public Sub New()
            Cols = 2
            Rows = 2
        End Sub

        ''' <summary>Called whenever the shape or the contents change, to repaint.</summary>
        Friend Overridable Sub GridChanged()
            Invalidate()
        End Sub

        Public Property Rows As Integer
            Get
                Return mCells.Count
            End Get
            Set(ByVal Value As Integer)
                If Value < 0 Then Err.Raise(30015, "VB6MSFlexGrid", "Invalid Rows value")
                Do While mCells.Count < Value
                    mCells.Add(New GridCell(mCols - 1) {})
                    mRowHeight.Add(-1)
                    mMergeRow.Add(False)
                Loop
                If mCells.Count > Value Then
                    mCells.RemoveRange(Value, mCells.Count - Value)
                    mRowHeight.RemoveRange(Value, mRowHeight.Count - Value)
                    mMergeRow.RemoveRange(Value, mMergeRow.Count - Value)
                End If
                If mFixedRows > Value Then mFixedRows = Value
                mRow = Math.Max(0, Math.Min(mRow, Value - 1))
                mRowSel = Math.Max(0, Math.Min(mRowSel, Value - 1))
                GridChanged()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mCols
            End Get
            Set(ByVal Value As Integer)
                If Value < 0 Then Err.Raise(30016, "VB6MSFlexGrid", "Invalid Cols value")
                For r As Integer = 0 To mCells.Count - 1
                    Dim cells() As GridCell = mCells(r)
                    ReDim Preserve cells(Value - 1)
                    mCells(r) = cells
                Next
                Do While mColWidth.Count < Value
                    mColWidth.Add(-1)
                    mColAlignment.Add(flexAlignGeneral)
                    mFixedAlignment.Add(-1)
                    mMergeCol.Add(False)
                Loop
                If mColWidth.Count > Value Then
                    mColWidth.RemoveRange(Value, mColWidth.Count - Value)
                    mColAlignment.RemoveRange(Value, mColAlignment.Count - Value)
                    mFixedAlignment.RemoveRange(Value, mFixedAlignment.Count - Value)
                    mMergeCol.RemoveRange(Value, mMergeCol.Count - Value)
                End If
                mCols = Value
                If mFixedCols > Value Then mFixedCols = Value
                mCol = Math.Max(0, Math.Min(mCol, Value - 1))
                mColSel = Math.Max(0, Math.Min(mColSel, Value - 1))
                GridChanged()
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return mFixedRows
            End Get
            Set(ByVal Value As Integer)
                If Value < 0 OrElse Value > Rows Then Err.Raise(30015, "VB6MSFlexGrid", "Invalid FixedRows value")
                mFixedRows = Value
                GridChanged()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return mFixedCols
            End Get
            Set(ByVal Value As Integer)
                If Value < 0 OrElse Value > Cols Then Err.Raise(30016, "VB6MSFlexGrid", "Invalid FixedCols value")
                mFixedCols = Value
                GridChanged()
            End Set
        End Property

        Friend Sub CheckRow(ByVal Row As Integer)
            If Row < 0 OrElse Row >= Rows Then Err.Raise(30009, "VB6MSFlexGrid", "Invalid Row value")
        End Sub

        Friend Sub CheckCol(ByVal Col As Integer)
            If Col < 0 OrElse Col >= mCols Then Err.Raise(30010, "VB6MSFlexGrid", "Invalid Col value")
        End Sub

        ''' <summary>The cell at (Row, Col); with Create, a cell never written is made first.</summary>
        Friend Function CellAt(ByVal Row As Integer, ByVal Col As Integer, ByVal Create As Boolean) As GridCell
            If Row < 0 OrElse Row >= mCells.Count OrElse Col < 0 OrElse Col >= mCols Then
                Err.Raise(381, "VB6MSFlexGrid", "Subscript out of range")
            End If
            Dim cell As GridCell = mCells(Row)(Col)
            If cell Is Nothing AndAlso Create Then
                cell = New GridCell
                mCells(Row)(Col) = cell
            End If
            Return cell
        End Function

        Public Property TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Get
                Dim cell As GridCell = CellAt(Row, Col, False)
                Return If(cell Is Nothing, "", cell.Text)
            End Get
            Set(ByVal Value As String)
                CellAt(Row, Col, True).Text = If(Value, "")
                GridChanged()
            End Set
        End Property

        ''' <summary>Column width in twips.</summary>
        Public Property ColWidth(ByVal Index As Integer) As Integer
            Get
                CheckCol(Index)
                Return If(mColWidth(Index) < 0, DefaultColWidthTwips, mColWidth(Index))
            End Get
            Set(ByVal Value As Integer)
                CheckCol(Index)
                mColWidth(Index) = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Alignment (MSFlexGridLib.AlignmentSettings) of the column's scrollable cells.</summary>
        Public Property ColAlignment(ByVal Index As Integer) As Integer
            Get
                CheckCol(Index)
                Return mColAlignment(Index)
            End Get
            Set(ByVal Value As Integer)
                CheckCol(Index)
                mColAlignment(Index) = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Alignment of the column's fixed cells; until set, that of the column.</summary>
        Public Property FixedAlignment(ByVal Index As Integer) As Integer
            Get
                CheckCol(Index)
                Return If(mFixedAlignment(Index) < 0, mColAlignment(Index), mFixedAlignment(Index))
            End Get
            Set(ByVal Value As Integer)
                CheckCol(Index)
                mFixedAlignment(Index) = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Whether equal neighbouring cells of the column are shown merged (with MergeCells).</summary>
        Public Property MergeCol(ByVal Index As Integer) As Boolean
            Get
                CheckCol(Index)
                Return mMergeCol(Index)
            End Get
            Set(ByVal Value As Boolean)
                CheckCol(Index)
                mMergeCol(Index) = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Whether equal neighbouring cells of the row are shown merged (with MergeCells).</summary>
        Public Property MergeRow(ByVal Index As Integer) As Boolean
            Get
                CheckRow(Index)
                Return mMergeRow(Index)
            End Get
            Set(ByVal Value As Boolean)
                CheckRow(Index)
                mMergeRow(Index) = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Row height in twips; 0 hides the row.</summary>
        Public Property RowHeight(ByVal Index As Integer) As Integer
            Get
                CheckRow(Index)
                Return If(mRowHeight(Index) < 0, DefaultRowPixels() * TwipsPerPixel, mRowHeight(Index))
            End Get
            Set(ByVal Value As Integer)
                CheckRow(Index)
                mRowHeight(Index) = Value
                GridChanged()
            End Set
        End Property

        Friend Function DefaultRowPixels() As Integer
            Return Font.Height + 3
        End Function

        Friend Function RowPixels(ByVal Row As Integer) As Integer
            Return If(mRowHeight(Row) < 0, DefaultRowPixels(), mRowHeight(Row) \ TwipsPerPixel)
        End Function

        Friend Function ColPixels(ByVal Col As Integer) As Integer
            Return If(mColWidth(Col) < 0, DefaultColWidthTwips, mColWidth(Col)) \ TwipsPerPixel
        End Function

    End Class

End Namespace
