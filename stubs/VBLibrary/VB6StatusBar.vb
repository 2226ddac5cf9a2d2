' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' StatusBar. The Designer gives it the real StatusStrip; Panels(i) counts from 1.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6StatusBar
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            MyBase.New()
            Visible = False
        End Sub

        Public Property StatusStrip As StatusStrip

        Public ReadOnly Property Panels(ByVal index As Integer) As ToolStripItem
            Get
                Return StatusStrip.Items(index - 1)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
