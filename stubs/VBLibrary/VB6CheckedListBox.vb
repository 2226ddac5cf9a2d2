' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' ListBox with check boxes (Style 1). Selected(i) and SelCount mean the check marks. Click comes
' when the user picks or ticks an entry (after the tick is in place) and when code sets ListIndex;
' ticks set from code through Selected(i) raise none.
Imports System.Windows.Forms

Namespace VBLibrary

    ' The parameterized properties live here and their get_/set_ method forms, which the code also
    ' calls, in VB6CheckedListBox: one class can't hold both.
    Public Class VB6CheckedListBoxBase
        Inherits CheckedListBox

        Public Shadows Event Click As EventHandler

        Private mNewIndex As Integer = -1
        Private mSemClick As Boolean
        Private mClickPendente As Boolean

        ' Kept as the Designer writes it; the lists are filled by AddItem.
        Public Property ItemDataValues As String

        Public Sub AddItem(ByVal item As Object, Optional ByVal index As Integer = -1)
            mSemClick = True
            Try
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
                Return GetItemChecked(index)
            End Get
            Set(ByVal value As Boolean)
                mSemClick = True
                Try
                    SetItemChecked(index, value)
                Finally
                    mSemClick = False
                End Try
            End Set
        End Property

        Public ReadOnly Property SelCount As Integer
            Get
                Return CheckedIndices.Count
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
            If Not mSemClick Then AgendaClick()
        End Sub

        Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
            MyBase.OnItemCheck(ice)
            If Not mSemClick Then AgendaClick()
        End Sub

        ' The user's pick and tick come as one Click, raised once the tick is in place.
        Private Sub AgendaClick()
            If Not IsHandleCreated Then
                DisparaClick()
            ElseIf Not mClickPendente Then
                mClickPendente = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  mClickPendente = False
                                                  DisparaClick()
                                              End Sub))
            End If
        End Sub

        Private Sub DisparaClick()
            If IsDisposed OrElse EventoSuprimido(Me) Then Exit Sub
            RaiseEvent Click(Me, EventArgs.Empty)
            Notifica(Me, "Click")
        End Sub

    End Class

    Public Class VB6CheckedListBox
        Inherits VB6CheckedListBoxBase

        Public Shadows Function get_List(ByVal index As Integer) As String
            Return List(index)
        End Function

        Public Shadows Sub set_Selected(ByVal index As Integer, ByVal value As Boolean)
            Selected(index) = value
        End Sub

        Public Shadows Sub set_ItemData(ByVal index As Integer, ByVal value As Integer)
            ItemData(index) = value
        End Sub

    End Class

End Namespace
