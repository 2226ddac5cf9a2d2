' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' PictureBox. Picture is the image the Designer sets as BackgroundImage, the same object on every
' read (the grids compare cell pictures with it by reference).
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6PictureBox
        Inherits PictureBox

        Public Property Picture As Image
            Get
                Return BackgroundImage
            End Get
            Set(ByVal value As Image)
                BackgroundImage = value
            End Set
        End Property

        Public Property Appearance As Integer

        Public Property AutoRedraw As Boolean

    End Class

End Namespace
