' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Nodes: the VB6 Nodes collection of a VB6TreeView. Add places a node by a relative node's
' key and a relationship (tvwFirst 0, tvwLast 1, tvwNext 2, tvwPrevious 3, tvwChild 4); with no
' relative it goes to the root level. Keys are unique, as in VB6 (error 35602 otherwise).
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Nodes

        Private ReadOnly mTree As TreeView

        Friend Sub New(ByVal Tree As TreeView)
            mTree = Tree
        End Sub

        Private Function Find(ByVal Key As String) As TreeNode
            Dim found() As TreeNode = mTree.Nodes.Find(Key, True)
            Return If(found.Length = 0, Nothing, found(0))
        End Function

        Public Function Add(Optional ByVal Relative As Object = Nothing, Optional ByVal Relationship As Object = Nothing, Optional ByVal Key As Object = Nothing, Optional ByVal Text As Object = Nothing, Optional ByVal Image As Object = Nothing, Optional ByVal SelectedImage As Object = Nothing) As VB6Node
            Dim node As New VB6Node
            Dim keyText As String = If(Key Is Nothing, "", CStr(Key))
            If keyText <> "" Then
                If Find(keyText) IsNot Nothing Then Err.Raise(35602, "Nodes", "Key is not unique in collection")
                node.Name = keyText
            End If
            node.Text = If(Text Is Nothing, "", CStr(Text))
            If Image IsNot Nothing AndAlso CInt(Image) > 0 Then node.Image = CInt(Image)
            If SelectedImage IsNot Nothing AndAlso CInt(SelectedImage) > 0 Then node.SelectedImageIndex = CInt(SelectedImage) - 1

            Dim relativeNode As TreeNode = Nothing
            If Relative IsNot Nothing AndAlso CStr(Relative) <> "" Then
                relativeNode = Find(CStr(Relative))
                If relativeNode Is Nothing Then Err.Raise(35601, "Nodes", "Element not found")
            End If
            Dim how As Integer = If(Relationship Is Nothing, 1, CInt(Relationship))
            If relativeNode Is Nothing Then
                If how = 0 Then mTree.Nodes.Insert(0, node) Else mTree.Nodes.Add(node)
            Else
                Dim siblings As TreeNodeCollection = If(relativeNode.Parent Is Nothing, mTree.Nodes, relativeNode.Parent.Nodes)
                Select Case how
                    Case 0 : siblings.Insert(0, node)
                    Case 1 : siblings.Add(node)
                    Case 2 : siblings.Insert(relativeNode.Index + 1, node)
                    Case 3 : siblings.Insert(relativeNode.Index, node)
                    Case Else
                        relativeNode.Nodes.Add(node)
                        ' VB6 keeps a node expanded that was expanded before it had children.
                        Dim parent As VB6Node = TryCast(relativeNode, VB6Node)
                        If parent IsNot Nothing AndAlso parent.Expanded Then parent.Expand()
                End Select
            End If
            Return node
        End Function

        Public Sub Clear()
            mTree.Nodes.Clear()
        End Sub

    End Class

End Namespace
