' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' menu item (Caption; its Click reaches its control array) and the form's menu bar.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Menu
        Inherits ToolStripMenuItem

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Notifica(Me, "Click")
        End Sub

    End Class

    Public Class VB6MainMenu
        Inherits MenuStrip
    End Class

End Namespace
