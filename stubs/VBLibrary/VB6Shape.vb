' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' Shape (a rectangle), drawn on its Container behind the controls there. Left, Top, Width and
' Height are in twips.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Shape
        Inherits Component
        Implements ISupportInitialize

        Private mContainer As Control
        Private mLeft, mTop, mWidth, mHeight As Single

        Public Property Name As String
        Public Property Name6 As String
        Public Property ParentForm As Form

        Public Shadows Property Container As Control
            Get
                Return mContainer
            End Get
            Set(ByVal value As Control)
                If mContainer IsNot Nothing Then
                    RemoveHandler mContainer.Paint, AddressOf Desenha
                    mContainer.Invalidate()
                End If
                mContainer = value
                If mContainer IsNot Nothing Then
                    AddHandler mContainer.Paint, AddressOf Desenha
                    mContainer.Invalidate()
                End If
            End Set
        End Property

        Public Property Left As Single
            Get
                Return mLeft
            End Get
            Set(ByVal value As Single)
                mLeft = value
                Redesenha()
            End Set
        End Property

        Public Property Top As Single
            Get
                Return mTop
            End Get
            Set(ByVal value As Single)
                mTop = value
                Redesenha()
            End Set
        End Property

        Public Property Width As Single
            Get
                Return mWidth
            End Get
            Set(ByVal value As Single)
                mWidth = value
                Redesenha()
            End Set
        End Property

        Public Property Height As Single
            Get
                Return mHeight
            End Get
            Set(ByVal value As Single)
                mHeight = value
                Redesenha()
            End Set
        End Property

        Private Sub Redesenha()
            If mContainer IsNot Nothing Then mContainer.Invalidate()
        End Sub

        Private Sub Desenha(ByVal sender As Object, ByVal e As PaintEventArgs)
            ' Twips become pixels at a fixed 15 per pixel here, whatever the screen's resolution.
            ' VB6 converts with the screen's own TwipsPerPixel, which is 12 at 120 dpi, so shapes
            ' land elsewhere on such screens.
            e.Graphics.DrawRectangle(SystemPens.WindowText, ParaPixels(mLeft), ParaPixels(mTop), ParaPixels(mWidth) - 1, ParaPixels(mHeight) - 1)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Container = Nothing
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
