' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6SSTabBase: the tab pages of the VB6 SSTab by their original index, with the parameterized
' TabVisible and TabEnabled. They live here, in a base class, because the program also calls
' set_TabVisible and get_TabVisible, which VB6SSTab declares: a property and a method of the
' accessor's name can't share a class. A hidden tab leaves the TabControl and comes back at its
' original place; a disabled tab can't be selected by the user.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6SSTabBase
        Inherits TabControl

        ' Every page ever added, in the original order: the index of Tab, TabVisible and TabEnabled.
        Friend ReadOnly mPages As New List(Of TabPage)
        Private ReadOnly mDisabled As New HashSet(Of TabPage)
        ' Set while the program itself selects a tab, which VB6 allows even for a disabled one.
        Friend mSelectingByCode As Boolean

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As TabPage = TryCast(e.Control, TabPage)
            If page IsNot Nothing AndAlso Not mPages.Contains(page) Then mPages.Add(page)
        End Sub

        Friend Function PageAt(ByVal Index As Integer) As TabPage
            If Index < 0 OrElse Index >= mPages.Count Then Err.Raise(380, "VB6SSTab", "Invalid property value")
            Return mPages(Index)
        End Function

        ''' <summary>Called after a tab was shown or hidden, as the selected tab may have changed.</summary>
        Friend Overridable Sub TabsChanged()
        End Sub

        Public Property TabVisible(ByVal Index As Integer) As Boolean
            Get
                Return TabPages.Contains(PageAt(Index))
            End Get
            Set(ByVal Value As Boolean)
                Dim page As TabPage = PageAt(Index)
                If Value = TabPages.Contains(page) Then Return
                ' Showing or hiding another tab leaves the selected one selected.
                Dim selected As TabPage = SelectedTab
                If Value Then
                    Dim position As Integer = 0
                    For i As Integer = 0 To Index - 1
                        If TabPages.Contains(mPages(i)) Then position += 1
                    Next
                    TabPages.Insert(position, page)
                Else
                    TabPages.Remove(page)
                End If
                If selected IsNot Nothing AndAlso selected IsNot page AndAlso SelectedTab IsNot selected Then
                    mSelectingByCode = True
                    Try
                        SelectedTab = selected
                    Finally
                        mSelectingByCode = False
                    End Try
                End If
                TabsChanged()
            End Set
        End Property

        Public Property TabEnabled(ByVal Index As Integer) As Boolean
            Get
                Return Not mDisabled.Contains(PageAt(Index))
            End Get
            Set(ByVal Value As Boolean)
                Dim page As TabPage = PageAt(Index)
                page.Enabled = Value
                If Value Then mDisabled.Remove(page) Else mDisabled.Add(page)
            End Set
        End Property

        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            If Not mSelectingByCode AndAlso e.TabPage IsNot Nothing AndAlso mDisabled.Contains(e.TabPage) Then e.Cancel = True
            MyBase.OnSelecting(e)
        End Sub

    End Class

End Namespace
