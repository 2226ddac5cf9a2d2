' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' ListBox (List, ListCount, ListIndex, Selected, SelCount, AddItem, Clear, NewIndex, ItemData, and
' Top/Height in twips). Click comes as in VB6 when the selection changes, by the user or by code
' (Selected, ListIndex), but not from AddItem or Clear.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6ListBox
        Inherits ListBox

        Public Shadows Event Click As EventHandler

        Private mNewIndex As Integer = -1
        Private mSemClick As Boolean

        Public Sub AddItem(ByVal item As Object, Optional ByVal index As Integer = -1)
            mSemClick = True
            Try
                ' An index past the end appends the item here and NewIndex gives where it went,
                ' while VB6 raises error 5 (Invalid procedure call or argument) for an index
                ' greater than ListCount.
                mNewIndex = AdicionaItem(Items, item, index)
            Finally
                mSemClick = False
            End Try
        End Sub

        Public Sub Clear()
            mSemClick = True
            Try
                Items.Clear()
            Finally
                mSemClick = False
            End Try
            mNewIndex = -1
        End Sub

        Public ReadOnly Property List(ByVal index As Integer) As String
            Get
                Return TextoItem(Items, index)
            End Get
        End Property

        Public ReadOnly Property ListCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public ReadOnly Property NewIndex As Integer
            Get
                Return mNewIndex
            End Get
        End Property

        Public Property ListIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(ByVal value As Integer)
                mSemClick = True
                Try
                    SelectedIndex = value
                Finally
                    mSemClick = False
                End Try
                DisparaClick()
            End Set
        End Property

        Public Property Selected(ByVal index As Integer) As Boolean
            Get
                Return GetSelected(index)
            End Get
            Set(ByVal value As Boolean)
                SetSelected(index, value)
            End Set
        End Property

        Public ReadOnly Property SelCount As Integer
            Get
                Return SelectedIndices.Count
            End Get
        End Property

        Public Property ItemData(ByVal index As Integer) As Integer
            Get
                Return DadoItem(Items, index)
            End Get
            Set(ByVal value As Integer)
                GuardaDado(Items, index, value)
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not mSemClick Then DisparaClick()
        End Sub

        Private Sub DisparaClick()
            If EventoSuprimido(Me) Then Exit Sub
            RaiseEvent Click(Me, EventArgs.Empty)
            Notifica(Me, "Click")
        End Sub

        Public Shadows Property Top As Integer
            Get
                Return CInt(ParaTwips(MyBase.Top))
            End Get
            Set(ByVal value As Integer)
                MyBase.Top = ParaPixels(value)
            End Set
        End Property

        Public Shadows Property Height As Integer
            Get
                Return CInt(ParaTwips(MyBase.Height))
            End Get
            Set(ByVal value As Integer)
                MyBase.Height = ParaPixels(value)
            End Set
        End Property

    End Class

End Namespace
