' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6TreeView: the VB6 TreeView with its VB6 Nodes collection, NodeClick (a click on a node, or
' a selection made with the keyboard), LabelEdit as VB6 constants (manual means no editing by
' the user), Style, Indentation and ImageList as VB6 sets them.
Imports System.Windows.Forms
Imports VBLibrary.MSComctlLib

Namespace VBLibrary

    Public Class VB6TreeView
        Inherits TreeView

        Public Event NodeClick(ByVal Node As VB6Node)

        Private ReadOnly mNodes As VB6Nodes
        ' The tree starts without user editing, which is VB6's manual label editing.
        Private mLabelEdit As LabelEditConstants = LabelEditConstants.tvwManual
        Private mStyle As TreeStyleConstants = TreeStyleConstants.tvwTreelinesPlusMinusPictureText
        Private mImageList As Object

        Public Sub New()
            mNodes = New VB6Nodes(Me)
        End Sub

        Public Shadows ReadOnly Property Nodes As VB6Nodes
            Get
                Return mNodes
            End Get
        End Property

        Public Shadows Property LabelEdit As LabelEditConstants
            Get
                Return mLabelEdit
            End Get
            Set(ByVal Value As LabelEditConstants)
                mLabelEdit = Value
                MyBase.LabelEdit = (Value <> LabelEditConstants.tvwManual)
            End Set
        End Property

        ''' <summary>VB6 tree style, a sum of 1 (pictures), 2 (plus/minus) and 4 (lines).</summary>
        Public Property Style As TreeStyleConstants
            Get
                Return mStyle
            End Get
            Set(ByVal Value As TreeStyleConstants)
                mStyle = Value
                ShowPlusMinus = (Value And 2) <> 0
                ShowLines = (Value And 4) <> 0
            End Set
        End Property

        ''' <summary>VB6 indentation in twips; the tree keeps at least its own indent.</summary>
        Public Property Indentation As Single
            Get
                Return Indent * VB6Control.TwipsPerPixel
            End Get
            Set(ByVal Value As Single)
                Dim pixels As Integer = CInt(Value / VB6Control.TwipsPerPixel)
                If pixels > Indent Then Indent = pixels
            End Set
        End Property

        ''' <summary>The VB6 image list (whose ImageList holds the pictures) or a WinForms ImageList.</summary>
        Public Shadows Property ImageList As Object
            Get
                Return mImageList
            End Get
            Set(ByVal Value As Object)
                mImageList = Value
                Dim images As System.Windows.Forms.ImageList = TryCast(Value, System.Windows.Forms.ImageList)
                If images Is Nothing AndAlso Value IsNot Nothing Then
                    Dim inner As System.Reflection.PropertyInfo = Value.GetType().GetProperty("ImageList", GetType(System.Windows.Forms.ImageList))
                    If inner IsNot Nothing Then images = CType(inner.GetValue(Value, Nothing), System.Windows.Forms.ImageList)
                End If
                MyBase.ImageList = images
            End Set
        End Property

        Public Sub SetFocus()
            Focus()
        End Sub

        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            If e.Button = MouseButtons.Left AndAlso TypeOf e.Node Is VB6Node Then
                SelectedNode = e.Node
                RaiseEvent NodeClick(CType(e.Node, VB6Node))
            End If
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If e.Action = TreeViewAction.ByKeyboard AndAlso TypeOf e.Node Is VB6Node Then RaiseEvent NodeClick(CType(e.Node, VB6Node))
        End Sub

    End Class

End Namespace
