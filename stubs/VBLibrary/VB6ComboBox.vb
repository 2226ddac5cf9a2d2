' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' ComboBox (Style, AddItem, Clear, ListIndex, NewIndex, ItemData). Click comes as in VB6 when an
' entry is chosen, by the user or by setting ListIndex.
Imports System.Windows.Forms

Namespace VBLibrary

    ''' <summary>
    ''' Maps Style to DropDownStyle and raises Click when the user picks an entry or code changes
    ''' ListIndex, but not during AddItem or Clear; unlike VB6, where Style is read-only at run
    ''' time, Style can be set here.
    ''' </summary>
    Public Class VB6ComboBox
        Inherits ComboBox

        Public Shadows Event Click As EventHandler

        Private mNewIndex As Integer = -1
        Private mSemClick As Boolean
        Private mStyle As Integer

        ' VB6 Style: 0 dropdown combo, 1 simple combo, 2 dropdown list.
        Public Property Style As Integer
            Get
                Return mStyle
            End Get
            Set(ByVal value As Integer)
                mStyle = value
                Select Case value
                    Case 1 : DropDownStyle = ComboBoxStyle.Simple
                    Case 2 : DropDownStyle = ComboBoxStyle.DropDownList
                    Case Else : DropDownStyle = ComboBoxStyle.DropDown
                End Select
            End Set
        End Property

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
                If value = SelectedIndex Then Exit Property
                mSemClick = True
                Try
                    SelectedIndex = value
                Finally
                    mSemClick = False
                End Try
                DisparaClick()
            End Set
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

    End Class

End Namespace
