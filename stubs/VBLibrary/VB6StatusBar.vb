' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' StatusBar. The Designer gives it the real StatusStrip; Panels(i) counts from 1.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6StatusBar
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            MyBase.New()
            Visible = False
        End Sub

        Public Property StatusStrip As StatusStrip

        Public ReadOnly Property Panels(ByVal index As Integer) As ToolStripItem
            Get
                Return StatusStrip.Items(index - 1)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ' The Designer keeps each panel's VB6 settings in its Tag as "Name" CR "Value" LF pairs:
        ' AutoSize 1 (sbrSpring) fills the bar's free width, 2 (sbrContents) fits the text, and
        ' MinWidth (twips) is the least width. The Designer lost the panels' own widths (all are 98
        ' px), so a panel that doesn't spring widens to the text it is given (and its borders).
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If StatusStrip Is Nothing Then Exit Sub
            For Each painel As ToolStripItem In StatusStrip.Items
                AddHandler painel.TextChanged, AddressOf AjustaLargura
                Dim pares As String() = CStr(If(painel.Tag, "")).Split(ChrW(10))
                For Each par As String In pares
                    Dim partes As String() = par.Split(ChrW(13))
                    If partes.Length <> 2 Then Continue For
                    Select Case partes(0)
                        Case "AutoSize"
                            If partes(1) = "1" AndAlso TypeOf painel Is ToolStripStatusLabel Then CType(painel, ToolStripStatusLabel).Spring = True
                            If partes(1) = "2" Then painel.AutoSize = True
                        Case "MinWidth"
                            painel.Width = Math.Max(painel.Width, CInt(Val(partes(1)) / VB6Control.TwipsPerPixel))
                    End Select
                Next
            Next
        End Sub

        Private Sub AjustaLargura(ByVal sender As Object, ByVal e As EventArgs)
            Dim painel As ToolStripStatusLabel = TryCast(sender, ToolStripStatusLabel)
            If painel Is Nothing OrElse painel.Spring OrElse painel.AutoSize Then Exit Sub
            painel.Width = Math.Max(painel.Width, TextRenderer.MeasureText(painel.Text, painel.Font).Width + painel.Padding.Horizontal + 8)
        End Sub

    End Class

End Namespace
