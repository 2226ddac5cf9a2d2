' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' OptionButton. Value is Checked, and Click comes as in VB6 whenever the button becomes the chosen
' one, by the user or by code.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6OptionButton
        Inherits RadioButton

        Public Shadows Event Click As EventHandler

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick, True)
        End Sub

        Public Property Value As Boolean
            Get
                Return Checked
            End Get
            Set(ByVal value As Boolean)
                Checked = value
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            MyBase.OnCheckedChanged(e)
            If Not Checked OrElse EventoSuprimido(Me) Then Exit Sub
            RaiseEvent Click(Me, EventArgs.Empty)
            Notifica(Me, "Click")
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Notifica(Me, "DblClick")
        End Sub

    End Class

End Namespace
