' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' CheckBox. Value is 0 unchecked, 1 checked, 2 grayed; Click comes as in VB6 whenever Value
' changes, by the user or by code.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6CheckBox
        Inherits CheckBox

        Public Shadows Event Click As EventHandler

        Public Property Value As Integer
            Get
                Return CInt(CheckState)
            End Get
            Set(ByVal value As Integer)
                CheckState = CType(value, CheckState)
            End Set
        End Property

        Protected Overrides Sub OnCheckStateChanged(ByVal e As EventArgs)
            MyBase.OnCheckStateChanged(e)
            If EventoSuprimido(Me) Then Exit Sub
            RaiseEvent Click(Me, EventArgs.Empty)
            Notifica(Me, "Click")
        End Sub

    End Class

End Namespace
