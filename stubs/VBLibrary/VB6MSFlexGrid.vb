' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6MSFlexGrid: the VB6 MSFlexGrid. The cells live in VB6MSFlexGridBase; this class adds the
' current cell (Row, Col, Text and the Cell* formatting), the selection (RowSel, ColSel),
' AddItem and Clear, the accessor-named methods the program calls (set_ColWidth,
' get_TextMatrix, ...), the drawing, mouse and keyboard selection, scrolling and the DblClick
' event. Click is the control's own event, raised after a mouse click has moved the current cell.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary.MSFlexGridLib

Namespace VBLibrary

    Public Class VB6MSFlexGrid
        Inherits VB6MSFlexGridBase
        Implements ISupportInitialize

        Public Event DblClick()

        Private ReadOnly mVScroll As VScrollBar
        Private ReadOnly mHScroll As HScrollBar
        Private mTopRow As Integer
        Private mLeftCol As Integer
        Private mBoldFont As Font
        Private mRedraw As Boolean = True
        Private mScrollBars As ScrollBarsSettings = ScrollBarsSettings.flexScrollBarBoth

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            MyBase.BackColor = SystemColors.Window
            mVScroll = New VScrollBar With {.Visible = False, .Dock = DockStyle.Right}
            mHScroll = New HScrollBar With {.Visible = False, .Dock = DockStyle.Bottom}
            AddHandler mVScroll.Scroll, Sub(s, e) SetTopRow(e.NewValue)
            AddHandler mHScroll.Scroll, Sub(s, e) SetLeftCol(e.NewValue)
            Controls.Add(mVScroll)
            Controls.Add(mHScroll)
            mTopRow = mFixedRows
            mLeftCol = mFixedCols
        End Sub

#Region "Appearance set by the Designer"

        ''' <summary>
        ''' AllowUserResizing, Appearance, BorderStyle and GridLineWidth are only stored: rows and
        ''' columns cannot be resized with the mouse, no border is drawn and grid lines stay one
        ''' pixel wide, whereas MSFlexGrid acts on each of them.
        ''' </summary>
        Public Property AllowBigSelection As Boolean = True
        Public Property AllowUserResizing As AllowUserResizeSettings
        Public Property Appearance As AppearanceSettings
        Public Property BackColorBkg As Color = Color.Empty
        Public Property BackColorFixed As Color = Color.Empty
        Public Property BackColorSel As Color = Color.Empty
        Public Property BorderStyle As BorderStyleSettings
        Public Property FocusRect As FocusRectSettings = CType(1, FocusRectSettings)
        Public Property ForeColorFixed As Color = Color.Empty
        Public Property ForeColorSel As Color = Color.Empty
        ''' <summary>
        ''' FormatString is only stored, while MSFlexGrid parses it to fill the fixed row and column
        ''' text and to set column widths and alignments.
        ''' </summary>
        Public Property FormatString As String
        Public Property GridColor As Color = Color.Empty
        Public Property GridColorFixed As Color = Color.Empty
        Public Property GridLines As GridLineSettings = CType(1, GridLineSettings)
        Public Property GridLinesFixed As GridLineSettings = CType(2, GridLineSettings)
        Public Property GridLineWidth As Short = 1
        Public Property HighLight As HighLightSettings = CType(1, HighLightSettings)
        Public Property SelectionMode As SelectionModeSettings
        Public Property MergeCells As MergeCellsSettings
        Public Property WordWrap As Boolean
        Public Property HelpContextID As Integer

        Public Property ScrollBars As ScrollBarsSettings
            Get
                Return mScrollBars
            End Get
            Set(ByVal Value As ScrollBarsSettings)
                mScrollBars = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>VB6 turns painting off while a grid is filled; the grid is repainted when it is turned back on.</summary>
        Public Property Redraw As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal Value As Boolean)
                ' Redraw is only stored, and turning it back on repaints. Painting goes on while
                ' it is False, unlike MSFlexGrid, which stops repainting until Redraw is set back
                ' to True.
                mRedraw = Value
                If Value Then GridChanged()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            GridChanged()
        End Sub

#End Region

#Region "Current cell and selection"

        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(ByVal Value As Integer)
                CheckRow(Value)
                mRow = Value
                mRowSel = Value
                GridChanged()
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(ByVal Value As Integer)
                CheckCol(Value)
                mCol = Value
                mColSel = Value
                GridChanged()
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return mRowSel
            End Get
            Set(ByVal Value As Integer)
                CheckRow(Value)
                mRowSel = Value
                GridChanged()
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return mColSel
            End Get
            Set(ByVal Value As Integer)
                CheckCol(Value)
                mColSel = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Text of the current cell (Row, Col).</summary>
        Public Shadows Property Text As String
            Get
                Return TextMatrix(mRow, mCol)
            End Get
            Set(ByVal Value As String)
                TextMatrix(mRow, mCol) = Value
            End Set
        End Property

        ''' <summary>Picture of the current cell; reads give back the very object that was set.</summary>
        Public Property CellPicture As Image
            Get
                Dim cell As GridCell = CellAt(mRow, mCol, False)
                Return If(cell Is Nothing, Nothing, cell.Picture)
            End Get
            Set(ByVal Value As Image)
                CellAt(mRow, mCol, True).Picture = Value
                GridChanged()
            End Set
        End Property

        Public Property CellBackColor As Color
            Get
                Dim cell As GridCell = CellAt(mRow, mCol, False)
                Return If(cell Is Nothing, Color.Empty, cell.BackColor)
            End Get
            Set(ByVal Value As Color)
                CellAt(mRow, mCol, True).BackColor = Value
                GridChanged()
            End Set
        End Property

        Public Property CellForeColor As Color
            Get
                Dim cell As GridCell = CellAt(mRow, mCol, False)
                Return If(cell Is Nothing, Color.Empty, cell.ForeColor)
            End Get
            Set(ByVal Value As Color)
                CellAt(mRow, mCol, True).ForeColor = Value
                GridChanged()
            End Set
        End Property

        Public Property CellFontBold As Boolean
            Get
                Dim cell As GridCell = CellAt(mRow, mCol, False)
                Return cell IsNot Nothing AndAlso cell.FontBold
            End Get
            Set(ByVal Value As Boolean)
                CellAt(mRow, mCol, True).FontBold = Value
                GridChanged()
            End Set
        End Property

        ''' <summary>Alignment of the current cell, over that of its column.</summary>
        Public Property CellAlignment As Integer
            Get
                Dim cell As GridCell = CellAt(mRow, mCol, False)
                Return If(cell Is Nothing OrElse cell.Alignment < 0, ColAlignment(mCol), cell.Alignment)
            End Get
            Set(ByVal Value As Integer)
                CellAt(mRow, mCol, True).Alignment = Value
                GridChanged()
            End Set
        End Property

#End Region

#Region "Rows"

        ''' <summary>Adds a row whose cells, from column 0, are the tab-separated parts of Item; at Index, or at the end when Index is negative.</summary>
        Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Integer = -1)
            If Index > Rows Then Err.Raise(381, "VB6MSFlexGrid", "Subscript out of range")
            If Index < 0 Then Index = Rows
            Dim cells(mCols - 1) As GridCell
            Dim parts() As String = If(Item, "").Split(ControlChars.Tab)
            For c As Integer = 0 To Math.Min(parts.Length, mCols) - 1
                cells(c) = New GridCell With {.Text = parts(c)}
            Next
            mCells.Insert(Index, cells)
            mRowHeight.Insert(Index, -1)
            mMergeRow.Insert(Index, False)
            GridChanged()
        End Sub

        ''' <summary>Empties every cell: text, pictures and cell formatting. Rows and columns stay.</summary>
        Public Sub Clear()
            For Each cells As GridCell() In mCells
                Array.Clear(cells, 0, cells.Length)
            Next
            GridChanged()
        End Sub

#End Region

#Region "Accessor-named methods"

        Public Shadows Sub set_ColAlignment(ByVal Index As Integer, ByVal Value As Integer)
            ColAlignment(Index) = Value
        End Sub

        Public Shadows Sub set_FixedAlignment(ByVal Index As Integer, ByVal Value As Integer)
            FixedAlignment(Index) = Value
        End Sub

        Public Shadows Sub set_ColWidth(ByVal Index As Integer, ByVal Value As Integer)
            ColWidth(Index) = Value
        End Sub

        Public Shadows Sub set_MergeCol(ByVal Index As Integer, ByVal Value As Boolean)
            MergeCol(Index) = Value
        End Sub

        Public Shadows Function get_TextMatrix(ByVal Row As Integer, ByVal Col As Integer) As String
            Return TextMatrix(Row, Col)
        End Function

        Public Shadows Sub set_TextMatrix(ByVal Row As Integer, ByVal Col As Integer, ByVal Value As String)
            TextMatrix(Row, Col) = Value
        End Sub

#End Region

#Region "Layout, drawing and scrolling"

        Friend Overrides Sub GridChanged()
            If mVScroll Is Nothing Then Return
            UpdateScrollBars()
            Invalidate()
        End Sub

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To mFixedRows - 1
                h += RowPixels(r)
            Next
            Return h
        End Function

        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To mFixedCols - 1
                w += ColPixels(c)
            Next
            Return w
        End Function

        ''' <summary>How many scrollable rows from First fit in Space pixels (at least one).</summary>
        Private Function RowsThatFit(ByVal First As Integer, ByVal Space As Integer) As Integer
            Dim n As Integer = 0
            Dim h As Integer = 0
            For r As Integer = First To Rows - 1
                h += RowPixels(r)
                If h > Space Then Exit For
                n += 1
            Next
            Return Math.Max(1, n)
        End Function

        Private Function ColsThatFit(ByVal First As Integer, ByVal Space As Integer) As Integer
            Dim n As Integer = 0
            Dim w As Integer = 0
            For c As Integer = First To mCols - 1
                w += ColPixels(c)
                If w > Space Then Exit For
                n += 1
            Next
            Return Math.Max(1, n)
        End Function

        Private Sub UpdateScrollBars()
            Dim totalH As Integer = 0
            For r As Integer = mFixedRows To Rows - 1
                totalH += RowPixels(r)
            Next
            Dim totalW As Integer = 0
            For c As Integer = mFixedCols To mCols - 1
                totalW += ColPixels(c)
            Next
            Dim availH As Integer = ClientSize.Height - FixedHeight()
            Dim availW As Integer = ClientSize.Width - FixedWidth()
            Dim needV As Boolean = False
            Dim needH As Boolean = False
            ' Each bar takes room from the other direction, so decide twice.
            For i As Integer = 1 To 2
                needV = (mScrollBars And ScrollBarsSettings.flexScrollBarVertical) <> 0 AndAlso totalH > availH - If(needH, mHScroll.Height, 0)
                needH = (mScrollBars And 1) <> 0 AndAlso totalW > availW - If(needV, mVScroll.Width, 0)
            Next
            availH -= If(needH, mHScroll.Height, 0)
            availW -= If(needV, mVScroll.Width, 0)

            If needV Then
                mVScroll.Minimum = mFixedRows
                mVScroll.Maximum = Math.Max(mFixedRows, Rows - 1)
                mVScroll.LargeChange = RowsThatFit(mFixedRows, availH)
                mVScroll.SmallChange = 1
            End If
            If needH Then
                mHScroll.Minimum = mFixedCols
                mHScroll.Maximum = Math.Max(mFixedCols, mCols - 1)
                mHScroll.LargeChange = ColsThatFit(mFixedCols, availW)
                mHScroll.SmallChange = 1
            End If
            mVScroll.Visible = needV
            mHScroll.Visible = needH
            SetTopRow(If(needV, mTopRow, mFixedRows))
            SetLeftCol(If(needH, mLeftCol, mFixedCols))
        End Sub

        Private Sub SetTopRow(ByVal Value As Integer)
            Dim last As Integer = If(mVScroll.Visible, mVScroll.Maximum - mVScroll.LargeChange + 1, mFixedRows)
            mTopRow = Math.Max(mFixedRows, Math.Min(Value, Math.Max(mFixedRows, last)))
            If mVScroll.Visible AndAlso mVScroll.Value <> mTopRow Then mVScroll.Value = mTopRow
            Invalidate()
        End Sub

        Private Sub SetLeftCol(ByVal Value As Integer)
            Dim last As Integer = If(mHScroll.Visible, mHScroll.Maximum - mHScroll.LargeChange + 1, mFixedCols)
            mLeftCol = Math.Max(mFixedCols, Math.Min(Value, Math.Max(mFixedCols, last)))
            If mHScroll.Visible AndAlso mHScroll.Value <> mLeftCol Then mHScroll.Value = mLeftCol
            Invalidate()
        End Sub

        ''' <summary>The rows on screen, top to bottom, with their top edge in pixels.</summary>
        Private Iterator Function VisibleRows() As IEnumerable(Of KeyValuePair(Of Integer, Integer))
            Dim y As Integer = 0
            Dim bottom As Integer = ClientSize.Height - If(mHScroll.Visible, mHScroll.Height, 0)
            For r As Integer = 0 To Rows - 1
                If r >= mFixedRows AndAlso r < mTopRow Then Continue For
                If y >= bottom Then Exit For
                Dim h As Integer = RowPixels(r)
                If h > 0 Then Yield New KeyValuePair(Of Integer, Integer)(r, y)
                y += h
            Next
        End Function

        Private Iterator Function VisibleCols() As IEnumerable(Of KeyValuePair(Of Integer, Integer))
            Dim x As Integer = 0
            Dim right As Integer = ClientSize.Width - If(mVScroll.Visible, mVScroll.Width, 0)
            For c As Integer = 0 To mCols - 1
                If c >= mFixedCols AndAlso c < mLeftCol Then Continue For
                If x >= right Then Exit For
                Dim w As Integer = ColPixels(c)
                If w > 0 Then Yield New KeyValuePair(Of Integer, Integer)(c, x)
                x += w
            Next
        End Function

        Private Function Pick(ByVal Value As Color, ByVal Fallback As Color) As Color
            Return If(Value.IsEmpty, Fallback, Value)
        End Function

        Private Function AlignmentFlags(ByVal Alignment As Integer, ByVal Text As String) As TextFormatFlags
            If Alignment = flexAlignGeneral OrElse Alignment < 0 OrElse Alignment > 8 Then
                Alignment = If(IsNumeric(Text), 7, 1)
            End If
            Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix
            Select Case Alignment \ 3
                Case 0 : flags = flags Or TextFormatFlags.Left
                Case 1 : flags = flags Or TextFormatFlags.HorizontalCenter
                Case Else : flags = flags Or TextFormatFlags.Right
            End Select
            Select Case Alignment Mod 3
                Case 0 : flags = flags Or TextFormatFlags.Top
                Case 1 : flags = flags Or TextFormatFlags.VerticalCenter
                Case Else : flags = flags Or TextFormatFlags.Bottom
            End Select
            If WordWrap Then
                flags = flags Or TextFormatFlags.WordBreak
            Else
                flags = flags Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            End If
            Return flags
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mBoldFont IsNot Nothing Then mBoldFont.Dispose()
            mBoldFont = Nothing
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            If mBoldFont IsNot Nothing Then mBoldFont.Dispose()
            mBoldFont = Nothing
            MyBase.OnFontChanged(e)
            GridChanged()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            GridChanged()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Pick(BackColorBkg, SystemColors.AppWorkspace))
            If mBoldFont Is Nothing Then mBoldFont = New Font(Font, FontStyle.Bold)
            Dim rows As List(Of KeyValuePair(Of Integer, Integer)) = VisibleRows().ToList()
            Dim cols As List(Of KeyValuePair(Of Integer, Integer)) = VisibleCols().ToList()
            Dim r1 As Integer = Math.Min(mRow, mRowSel), r2 As Integer = Math.Max(mRow, mRowSel)
            Dim c1 As Integer = Math.Min(mCol, mColSel), c2 As Integer = Math.Max(mCol, mColSel)
            Dim showSel As Boolean = (HighLight = 1 OrElse (HighLight = HighLightSettings.flexHighlightWithFocus AndAlso Focused)) AndAlso (r1 <> r2 OrElse c1 <> c2)

            For Each rv As KeyValuePair(Of Integer, Integer) In rows
                Dim r As Integer = rv.Key
                For Each cv As KeyValuePair(Of Integer, Integer) In cols
                    Dim c As Integer = cv.Key
                    Dim rect As New Rectangle(cv.Value, rv.Value, ColPixels(c), RowPixels(r))
                    Dim isFixed As Boolean = r < mFixedRows OrElse c < mFixedCols
                    Dim cell As GridCell = mCells(r)(c)
                    Dim selected As Boolean = showSel AndAlso Not isFixed AndAlso r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2
                    Dim back As Color, fore As Color
                    If isFixed Then
                        back = Pick(BackColorFixed, SystemColors.Control)
                        fore = Pick(ForeColorFixed, SystemColors.ControlText)
                    ElseIf selected Then
                        back = Pick(BackColorSel, SystemColors.Highlight)
                        fore = Pick(ForeColorSel, SystemColors.HighlightText)
                    Else
                        back = BackColor
                        fore = ForeColor
                    End If
                    If cell IsNot Nothing AndAlso Not selected Then
                        back = Pick(cell.BackColor, back)
                        fore = Pick(cell.ForeColor, fore)
                    End If
                    Using b As New SolidBrush(back)
                        g.FillRectangle(b, rect)
                    End Using
                    ' Every GridLines or GridLinesFixed setting but none draws the same flat
                    ' one-pixel lines on the right and bottom edges, while MSFlexGrid draws the
                    ' inset and raised settings as 3D lines.
                    Dim lines As Integer = If(isFixed, GridLinesFixed, GridLines)
                    If lines <> 0 Then
                        Using p As New Pen(If(isFixed, Pick(GridColorFixed, SystemColors.ControlDark), Pick(GridColor, Color.Silver)))
                            g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                            g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                        End Using
                    End If
                    If cell Is Nothing Then Continue For
                    Dim textRect As Rectangle = Rectangle.Inflate(rect, -2, 0)
                    If cell.Picture IsNot Nothing Then
                        Dim ph As Integer = Math.Min(cell.Picture.Height, rect.Height)
                        Dim pw As Integer = If(cell.Picture.Height = 0, 0, cell.Picture.Width * ph \ cell.Picture.Height)
                        g.DrawImage(cell.Picture, rect.Left + 1, rect.Top + (rect.Height - ph) \ 2, pw, ph)
                        textRect = New Rectangle(textRect.Left + pw + 1, textRect.Top, Math.Max(0, textRect.Width - pw - 1), textRect.Height)
                    End If
                    If cell.Text = "" OrElse IsMergedAway(r, c) Then Continue For
                    Dim align As Integer = If(cell.Alignment >= 0, cell.Alignment, If(r < mFixedRows, FixedAlignment(c), mColAlignment(c)))
                    TextRenderer.DrawText(g, cell.Text, If(cell.FontBold, mBoldFont, Font), textRect, fore, AlignmentFlags(align, cell.Text))
                Next
            Next

            ' flexFocusLight and flexFocusHeavy draw the same dotted rectangle here, while
            ' MSFlexGrid draws the heavy setting thicker.
            If FocusRect <> FocusRectSettings.flexFocusNone AndAlso Focused Then
                Dim fr As Integer = rows.FindIndex(Function(p) p.Key = mRow)
                Dim fc As Integer = cols.FindIndex(Function(p) p.Key = mCol)
                If fr >= 0 AndAlso fc >= 0 Then
                    ControlPaint.DrawFocusRectangle(g, New Rectangle(cols(fc).Value, rows(fr).Value, ColPixels(mCol), RowPixels(mRow)))
                End If
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>With MergeCells on, a cell equal to the one above (MergeCol) or to its left (MergeRow) shows no text of its own.</summary>
        Private Function IsMergedAway(ByVal Row As Integer, ByVal Col As Integer) As Boolean
            ' Any nonzero MergeCells setting acts alike here, and merged cells keep their grid
            ' lines and only hide their repeated text. MSFlexGrid honours the restrict settings
            ' and draws a merged range as one cell showing its text once.
            If MergeCells = 0 Then Return False
            Dim text As String = TextMatrix(Row, Col)
            If mMergeCol(Col) AndAlso Row > 0 AndAlso (Row < mFixedRows) = (Row - 1 < mFixedRows) AndAlso TextMatrix(Row - 1, Col) = text Then Return True
            If mMergeRow(Row) AndAlso Col > 0 AndAlso (Col < mFixedCols) = (Col - 1 < mFixedCols) AndAlso TextMatrix(Row, Col - 1) = text Then Return True
            Return False
        End Function

#End Region

#Region "Mouse and keyboard"

        ''' <summary>The cell under a point, or (-1, -1).</summary>
        Private Function HitTest(ByVal Location As Point) As Point
            Dim hitRow As Integer = -1, hitCol As Integer = -1
            For Each rv As KeyValuePair(Of Integer, Integer) In VisibleRows()
                If Location.Y >= rv.Value AndAlso Location.Y < rv.Value + RowPixels(rv.Key) Then hitRow = rv.Key
            Next
            For Each cv As KeyValuePair(Of Integer, Integer) In VisibleCols()
                If Location.X >= cv.Value AndAlso Location.X < cv.Value + ColPixels(cv.Key) Then hitCol = cv.Key
            Next
            If hitRow < 0 OrElse hitCol < 0 Then Return New Point(-1, -1)
            Return New Point(hitCol, hitRow)
        End Function

        ''' <summary>Makes (Row, Col) the current cell, selecting the whole row when SelectionMode is by row.</summary>
        Private Sub SelectCell(ByVal Row As Integer, ByVal Col As Integer)
            mRow = Row
            mCol = Col
            mRowSel = Row
            ' flexSelectionByRow stretches the selection only from the chosen column to the last
            ' one, and flexSelectionByColumn is ignored, while MSFlexGrid makes the selection span
            ' whole rows or whole columns.
            mColSel = If(SelectionMode = SelectionModeSettings.flexSelectionByRow, mCols - 1, Col)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If CanFocus Then Focus()
            If e.Button = MouseButtons.Left Then
                Dim hit As Point = HitTest(e.Location)
                ' Presses on fixed cells or outside the cells leave the selection as it is, and
                ' dragging or Shift-clicking never extends it. In MSFlexGrid a drag extends the
                ' selection and, with AllowBigSelection, a fixed-cell click selects a whole row or
                ' column.
                If hit.Y >= mFixedRows AndAlso hit.X >= mFixedCols Then SelectCell(hit.Y, hit.X)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            RaiseEvent DblClick()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            If mVScroll.Visible Then SetTopRow(mTopRow - Math.Sign(e.Delta) * 3)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Rows <= mFixedRows OrElse mCols <= mFixedCols Then Return
            Dim r As Integer = Math.Max(mRow, mFixedRows), c As Integer = Math.Max(mCol, mFixedCols)
            Dim page As Integer = If(mVScroll.Visible, mVScroll.LargeChange, Rows)
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.PageUp : r -= page
                Case Keys.PageDown : r += page
                Case Keys.Home : r = mFixedRows
                Case Keys.End : r = Rows - 1
                Case Else : Return
            End Select
            r = Math.Max(mFixedRows, Math.Min(r, Rows - 1))
            c = Math.Max(mFixedCols, Math.Min(c, mCols - 1))
            ' Each key collapses the selection onto the new cell, and only rows are scrolled into
            ' view below. MSFlexGrid extends the selection when Shift is held and also scrolls the
            ' current column into view.
            SelectCell(r, c)
            If r < mTopRow Then
                SetTopRow(r)
            ElseIf mVScroll.Visible AndAlso r >= mTopRow + mVScroll.LargeChange Then
                SetTopRow(r - mVScroll.LargeChange + 1)
            End If
            e.Handled = True
        End Sub

#End Region

    End Class

End Namespace
