' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' CommandButton (Caption, Picture for the graphical style).
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    ''' <summary>
    ''' Shows Picture, or DisabledPicture while disabled, above the caption; unlike VB6, which shows
    ''' pictures only in the graphical style, this stub never reads Style.
    ''' </summary>
    Public Class VB6CommandButton
        Inherits Button

        Private mPicture As Image
        Private mDisabledPicture As Image

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Public Property Picture As Image
            Get
                Return mPicture
            End Get
            Set(ByVal value As Image)
                mPicture = value
                MostraFigura()
            End Set
        End Property

        Public Property DisabledPicture As Image
            Get
                Return mDisabledPicture
            End Get
            Set(ByVal value As Image)
                mDisabledPicture = value
                MostraFigura()
            End Set
        End Property

        ' VB6 Style: 0 standard, 1 graphical.
        Public Property Style As Integer

        Private Sub MostraFigura()
            If Not Enabled AndAlso mDisabledPicture IsNot Nothing Then
                Image = mDisabledPicture
            Else
                Image = mPicture
            End If
            TextImageRelation = TextImageRelation.ImageAboveText
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            If mPicture IsNot Nothing OrElse mDisabledPicture IsNot Nothing Then MostraFigura()
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Notifica(Me, "Click")
        End Sub

    End Class

End Namespace
