' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6MaskEdBox: the VB6 masked edit box on a MaskedTextBox. Text follows TextMaskFormat (the
' Designer mostly leaves the literals and prompts out, so a date box reads "30112017", or "" when
' empty); FormattedText is the text with its literals, unfilled places as spaces ("  /  /    ");
' ClipText only what was typed. Change follows every change of the text once the box sits on a form, and
' KeyPress/KeyDown have the VB6 signatures: a handler may change KeyAscii, or set it (or KeyCode)
' to 0 to swallow the key.
Imports System.Windows.Forms
Imports VBLibrary.MSMask

Namespace VBLibrary

    Public Class VB6MaskEdBox
        Inherits MaskedTextBox

        Public Event Change()
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Public Property ClipMode As ClipModeConstants
        Public Property AutoTab As Boolean
        ''' <summary>The VB6 display format; kept for the program, the mask does the formatting here.</summary>
        Public Property Format As String = ""

        Private mTextMaskFormat As MaskFormat = MaskFormat.IncludeLiterals

        Public Sub New()
            MyBase.New()
            ' As in VB6, a character typed writes over the place at the cursor.
            InsertKeyMode = InsertKeyMode.Overwrite
        End Sub

        ''' <summary>What Text includes; kept here as well, since a new Mask may reset the box's own setting.</summary>
        Public Shadows Property TextMaskFormat As MaskFormat
            Get
                Return mTextMaskFormat
            End Get
            Set(ByVal Value As MaskFormat)
                mTextMaskFormat = Value
                MyBase.TextMaskFormat = Value
            End Set
        End Property

        ''' <summary>The text as TextMaskFormat asks: with or without the literals and prompts.</summary>
        Public Shadows Property Text As String
            Get
                If Mask = "" Then Return MyBase.Text
                Dim withPrompt As Boolean = (mTextMaskFormat And MaskFormat.IncludePrompt) <> 0
                Dim withLiterals As Boolean = (mTextMaskFormat And MaskFormat.IncludeLiterals) <> 0
                Return MaskedTextProvider.ToString(withPrompt, withLiterals)
            End Get
            Set(ByVal Value As String)
                MyBase.Text = Value
            End Set
        End Property

        ''' <summary>The text with the mask's literals, unfilled places as spaces (as VB6 gives it).</summary>
        Public ReadOnly Property FormattedText As String
            Get
                If Mask = "" Then Return MyBase.Text
                Dim provider As System.ComponentModel.MaskedTextProvider = MaskedTextProvider
                Dim texto As Char() = provider.ToString(True, True).ToCharArray()
                For i As Integer = 0 To texto.Length - 1
                    If provider.IsAvailablePosition(i) Then texto(i) = " "c
                Next
                Return New String(texto)
            End Get
        End Property

        ''' <summary>Only the characters typed, without literals or prompts.</summary>
        Public ReadOnly Property ClipText As String
            Get
                If Mask = "" Then Return MyBase.Text
                Return MaskedTextProvider.ToString(False, False)
            End Get
        End Property

        Public Property SelStart As Integer
            Get
                Return SelectionStart
            End Get
            Set(ByVal Value As Integer)
                SelectionStart = Value
            End Set
        End Property

        Public Property SelLength As Integer
            Get
                Return SelectionLength
            End Get
            Set(ByVal Value As Integer)
                SelectionLength = Value
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return Font.Bold
            End Get
            Set(ByVal Value As Boolean)
                If Value <> Font.Bold Then Font = New System.Drawing.Font(Font, Font.Style Xor System.Drawing.FontStyle.Bold)
            End Set
        End Property

        Public Sub SetFocus()
            Focus()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            ' While the Designer builds the form the box is on no form yet, and VB6 raised no
            ' Change for design-time settings.
            If FindForm() Is Nothing Then Return
            RaiseEvent Change()
            If AutoTab AndAlso Focused AndAlso Mask <> "" AndAlso MaskFull Then Parent.SelectNextControl(Me, True, True, True, True)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            Dim keyAscii As Short = CShort(AscW(e.KeyChar))
            RaiseEvent KeyPress(keyAscii)
            If keyAscii = 0 Then
                e.Handled = True
            ElseIf keyAscii <> AscW(e.KeyChar) Then
                e.KeyChar = ChrW(keyAscii)
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Dim keyCode As Short = CShort(e.KeyCode)
            Dim shift As Short = CShort(If(e.Shift, 1, 0) Or If(e.Control, 2, 0) Or If(e.Alt, 4, 0))
            RaiseEvent KeyDown(keyCode, shift)
            If keyCode = 0 Then e.Handled = True
            MyBase.OnKeyDown(e)
        End Sub

    End Class

End Namespace
