' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Control: base of the VB6 controls whose size the program reads in twips, as VB6 did
' (15 twips to a pixel at 96 dpi). The grid sizes its rows from Height / 230.
Namespace VBLibrary

    Public Class VB6Control
        Inherits System.Windows.Forms.Control

        Friend Const TwipsPerPixel As Integer = 15

        ''' <summary>The control's height in twips.</summary>
        Public Shadows ReadOnly Property Height As Integer
            Get
                Return MyBase.Height * TwipsPerPixel
            End Get
        End Property

    End Class

End Namespace
