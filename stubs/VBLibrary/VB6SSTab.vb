' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6SSTab: the VB6 tabbed dialog. Tab is the original index of the selected tab; Click, with the
' tab that was selected before, follows every change of Tab, whether made by the user or by the
' program, except while the Designer sets the control up.
Imports System.ComponentModel
Imports System.Drawing

Namespace VBLibrary

    Public Class VB6SSTab
        Inherits VB6SSTabBase
        Implements ISupportInitialize

        Public Shadows Event Click(ByRef PreviousTab As Short)

        Private mInitializing As Boolean
        Private mLastTab As Integer

        Public Property TabCaptionAlignment As StringAlignment = StringAlignment.Center
        Public Property TabMaxWidth As Single

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            mLastTab = Tab
        End Sub

        ''' <summary>Original index of the selected tab.</summary>
        Public Property Tab As Integer
            Get
                If SelectedTab Is Nothing Then Return 0
                Return mPages.IndexOf(SelectedTab)
            End Get
            Set(ByVal Value As Integer)
                Dim page As System.Windows.Forms.TabPage = PageAt(Value)
                If TabPages.Contains(page) Then
                    mSelectingByCode = True
                    Try
                        SelectedTab = page
                    Finally
                        mSelectingByCode = False
                    End Try
                End If
                RaiseClickIfChanged()
            End Set
        End Property

        Public Shadows Function get_TabVisible(ByVal Index As Integer) As Boolean
            Return TabVisible(Index)
        End Function

        Public Shadows Sub set_TabVisible(ByVal Index As Integer, ByVal Value As Boolean)
            TabVisible(Index) = Value
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseClickIfChanged()
        End Sub

        Friend Overrides Sub TabsChanged()
            RaiseClickIfChanged()
        End Sub

        Private Sub RaiseClickIfChanged()
            Dim current As Integer = Tab
            If current = mLastTab Then Return
            Dim previous As Short = CShort(mLastTab)
            mLastTab = current
            If Not mInitializing Then RaiseEvent Click(previous)
        End Sub

    End Class

End Namespace
