' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' ImageList, holding the WinForms ImageList the Designer fills.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6ImageList
        Inherits Component
        Implements ISupportInitialize

        Public Property ImageList As ImageList
        Public Property MaskColor As Color
        Public Property Name As String
        Public Property Name6 As String
        Public Property ParentForm As Form

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
