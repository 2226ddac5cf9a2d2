' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' Label (Caption, BackStyle, Top in twips).
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Label
        Inherits Label

        Private mBackStyle As Integer = 1
        Private mCorFundo As Color

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        ' VB6 BackStyle: 0 transparent, 1 opaque.
        Public Property BackStyle As Integer
            Get
                Return mBackStyle
            End Get
            Set(ByVal value As Integer)
                If value = mBackStyle Then Exit Property
                If value = 0 Then
                    mCorFundo = BackColor
                    BackColor = Color.Transparent
                Else
                    BackColor = mCorFundo
                End If
                mBackStyle = value
            End Set
        End Property

        Public Property Appearance As Integer

        ''' <summary>
        ''' Whole twips here, whereas VB6 keeps Top as a Single, so fractional twips are lost.
        ''' </summary>
        Public Shadows Property Top As Integer
            Get
                Return CInt(ParaTwips(MyBase.Top))
            End Get
            Set(ByVal value As Integer)
                MyBase.Top = ParaPixels(value)
            End Set
        End Property

    End Class

End Namespace
