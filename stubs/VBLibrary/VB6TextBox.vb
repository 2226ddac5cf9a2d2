' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' TextBox (Change, KeyPress(ByRef KeyAscii), Locked, SetFocus, SelStart/SelLength, FontBold, and
' Left/Width in twips).
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6TextBox
        Inherits TextBox

        Public Event Change As EventHandler
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If EventoSuprimido(Me) Then Exit Sub
            RaiseEvent Change(Me, EventArgs.Empty)
            Notifica(Me, "Change")
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            KeyPressVB6(e, Sub(ByRef k As Short) RaiseEvent KeyPress(k))
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Notifica(Me, "DblClick")
        End Sub

        ''' <summary>
        ''' Locked maps to ReadOnly. In WinForms that also greys the background of a box whose
        ''' BackColor was not set, whereas a Locked VB6 TextBox keeps its look.
        ''' </summary>
        Public Property Locked As Boolean
            Get
                Return [ReadOnly]
            End Get
            Set(ByVal value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Public Sub SetFocus()
            Focus()
        End Sub

        Public Property SelStart As Integer
            Get
                Return SelectionStart
            End Get
            Set(ByVal value As Integer)
                SelectionStart = value
            End Set
        End Property

        Public Property SelLength As Integer
            Get
                Return SelectionLength
            End Get
            Set(ByVal value As Integer)
                SelectionLength = value
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return Font.Bold
            End Get
            Set(ByVal value As Boolean)
                If value = Font.Bold Then Exit Property
                Font = New Font(Font, If(value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
            End Set
        End Property

        ''' <summary>
        ''' Appearance is only stored in this stub. In VB6, 0 gives the box a flat border.
        ''' </summary>
        Public Property Appearance As Integer

        Public Shadows Property Left As Integer
            Get
                Return CInt(ParaTwips(MyBase.Left))
            End Get
            Set(ByVal value As Integer)
                MyBase.Left = ParaPixels(value)
            End Set
        End Property

        Public Shadows Property Width As Integer
            Get
                Return CInt(ParaTwips(MyBase.Width))
            End Get
            Set(ByVal value As Integer)
                MyBase.Width = ParaPixels(value)
            End Set
        End Property

    End Class

End Namespace
