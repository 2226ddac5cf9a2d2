' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' Toolbar. The Designer gives it the real ToolStrip; Buttons(i) counts from 1 and Buttons("KEY")
' finds a button by the Key the Designer wrote into its Tag ("Key" & CR & "SAI" & LF). A click
' raises ButtonClick with that button.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Toolbar
        Inherits Control
        Implements ISupportInitialize

        Public Event ButtonClick(ByVal Button As VB6Button)

        Private WithEvents mToolStrip As ToolStrip
        Private ReadOnly mButtons As VB6Buttons

        Public Sub New()
            MyBase.New()
            Visible = False
            mButtons = New VB6Buttons(Me)
        End Sub

        ' The Designer hands the ToolStrip over before it fills it: each button's Click is taken as
        ' it is added.
        Public Property ToolStrip As ToolStrip
            Get
                Return mToolStrip
            End Get
            Set(ByVal value As ToolStrip)
                mToolStrip = value
                If value Is Nothing Then Exit Property
                For Each it As ToolStripItem In value.Items
                    OuveBotao(it)
                Next
            End Set
        End Property

        Public Property ImageList As VB6ImageList

        ' In twips, as the Designer writes them.
        Public Property ButtonHeight As Single
        Public Property ButtonWidth As Single

        Public ReadOnly Property Buttons As VB6Buttons
            Get
                Return mButtons
            End Get
        End Property

        Private Sub mToolStrip_ItemAdded(ByVal sender As Object, ByVal e As ToolStripItemEventArgs) Handles mToolStrip.ItemAdded
            OuveBotao(e.Item)
        End Sub

        Private Sub OuveBotao(ByVal item As ToolStripItem)
            If TypeOf item Is ToolStripSeparator Then Exit Sub
            RemoveHandler item.Click, AddressOf Botao_Click
            AddHandler item.Click, AddressOf Botao_Click
        End Sub

        Private Sub Botao_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent ButtonClick(New VB6Button(DirectCast(sender, ToolStripItem)))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

    ' The toolbar's buttons, separators included, as VB6 counts them.
    Public Class VB6Buttons
        Private ReadOnly mToolbar As VB6Toolbar

        Friend Sub New(ByVal toolbar As VB6Toolbar)
            mToolbar = toolbar
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mToolbar.ToolStrip.Items.Count
            End Get
        End Property

        ' By Key (a String) or by position from 1.
        Default Public ReadOnly Property Item(ByVal index As Object) As VB6Button
            Get
                Dim itens As ToolStripItemCollection = mToolbar.ToolStrip.Items
                If TypeOf index Is String Then
                    For Each it As ToolStripItem In itens
                        If String.Equals(VB6Button.ChaveDe(it), CStr(index), StringComparison.OrdinalIgnoreCase) Then Return New VB6Button(it)
                    Next
                    Throw New ArgumentException("Element not found: " & CStr(index))
                End If
                Return New VB6Button(itens(CInt(index) - 1))
            End Get
        End Property
    End Class

    ' A toolbar button (MSComctlLib.Button): its Key and Enabled. The toolbar control of the
    ' program's screens (CRToolBar80) hands one to its Clicado event too.
    Public Class VB6Button
        Private ReadOnly mItem As ToolStripItem
        Private mKey As String = ""
        Private mEnabled As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal item As ToolStripItem)
            mItem = item
            mKey = ChaveDe(item)
        End Sub

        Public Property Key As String
            Get
                Return mKey
            End Get
            Set(ByVal value As String)
                mKey = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                If mItem IsNot Nothing Then Return mItem.Enabled
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                If mItem IsNot Nothing Then mItem.Enabled = value
                mEnabled = value
            End Set
        End Property

        ' The Designer keeps the VB6 button properties in the Tag as Name & CR & Value & LF pairs.
        Friend Shared Function ChaveDe(ByVal item As ToolStripItem) As String
            Dim tag As String = TryCast(item.Tag, String)
            If tag Is Nothing Then Return ""
            For Each par As String In tag.Split(ChrW(10))
                Dim partes As String() = par.Split(ChrW(13))
                If partes.Length = 2 AndAlso partes(0) = "Key" Then Return partes(1)
            Next
            Return ""
        End Function
    End Class

End Namespace
