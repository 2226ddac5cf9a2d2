' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Node: a VB6 TreeView node. Image is the 1-based picture of the tree's image list (0 for
' none); Expanded may be set before the node has children and holds once they come.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Node
        Inherits TreeNode

        Private mImage As Integer
        Private mExpanded As Boolean

        Public Property Image As Integer
            Get
                Return mImage
            End Get
            Set(ByVal Value As Integer)
                mImage = Value
                ImageIndex = Value - 1
                SelectedImageIndex = Value - 1
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return mExpanded
            End Get
            Set(ByVal Value As Boolean)
                mExpanded = Value
                If Value Then Expand() Else Collapse()
            End Set
        End Property

    End Class

End Namespace
