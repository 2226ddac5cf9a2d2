' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' Frame (Caption).
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Frame
        Inherits GroupBox

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

    End Class

End Namespace
