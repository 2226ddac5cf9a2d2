' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6CommonDialog: the VB6 common dialog for file names. Setting Action shows it (1 = open,
' 2 = save) with DialogTitle, Filter (a lone pattern such as "CGED2017.M11" stands for itself),
' FilterIndex, InitDir and FileName; after OK, FileName and FileTitle hold the choice. Cancel
' raises error 32755 when CancelError is set, as in VB6, and otherwise leaves FileName as it was.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6CommonDialog
        Inherits Component

        Public Property DialogTitle As String = ""
        Public Property Filter As String = ""
        Public Property FilterIndex As Integer
        Public Property InitDir As String = ""
        Public Property FileName As String = ""
        Public Property FileTitle As String = ""
        Public Property CancelError As Boolean

        ' Set by the Designer.
        Public Property Name As String
        Public Property Name6 As String
        Public Property FontSize As Single
        Public Property ParentForm As Form
        Public Property ColorDialog As ColorDialog
        Public Property FontDialog As FontDialog
        Public Property PrintDialog As PrintDialog
        Public Property OpenFileDialog As OpenFileDialog
        Public Property SaveFileDialog As SaveFileDialog

        Private mAction As Integer

        ''' <summary>Setting it shows the dialog: 1 open, 2 save.</summary>
        Public Property Action As Integer
            Get
                Return mAction
            End Get
            Set(ByVal Value As Integer)
                mAction = Value
                Select Case Value
                    Case 1 : ShowFileDialog(If(OpenFileDialog, New OpenFileDialog With {.CheckFileExists = False}))
                    Case 2 : ShowFileDialog(If(SaveFileDialog, New SaveFileDialog With {.OverwritePrompt = False}))
                End Select
            End Set
        End Property

        Private Sub ShowFileDialog(ByVal Dialog As FileDialog)
            Dialog.Title = DialogTitle
            Dim pattern As String = If(Filter, "")
            If pattern <> "" AndAlso Not pattern.Contains("|") Then pattern = pattern & "|" & pattern
            Dialog.Filter = pattern
            If FilterIndex > 0 Then Dialog.FilterIndex = FilterIndex
            Dialog.InitialDirectory = If(InitDir, "")
            Dialog.FileName = If(FileName, "")
            Dim owner As Form = If(ParentForm, Form.ActiveForm)
            If Dialog.ShowDialog(owner) = DialogResult.OK Then
                FileName = Dialog.FileName
                FileTitle = System.IO.Path.GetFileName(Dialog.FileName)
                FilterIndex = Dialog.FilterIndex
            ElseIf CancelError Then
                Err.Raise(32755, "CommonDialog", "Cancel was selected.")
            End If
        End Sub

    End Class

End Namespace
