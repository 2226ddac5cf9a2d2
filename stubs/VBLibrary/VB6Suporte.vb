' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the
' private helpers the forms and controls share (twips, VB6 key codes, mouse pointers, the quiet time
' while a form builds itself, and the hand-over of control events to their control array).
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Namespace VBLibrary

    Friend Module VB6Suporte

        ' VB6 measures in twips: 1440 to the inch, 15 to a pixel at 96 dpi.
        Friend Const TwipsPorPixel As Integer = 15

        Friend Function ParaPixels(ByVal twips As Single) As Integer
            Return CInt(Math.Round(twips / TwipsPorPixel))
        End Function

        Friend Function ParaTwips(ByVal pixels As Integer) As Single
            Return CSng(pixels * TwipsPorPixel)
        End Function

        ' VB6 MousePointer values (0 default, 11 hourglass, ...) as WinForms cursors.
        Friend Function CursorVB6(ByVal ponteiro As Integer) As Cursor
            Select Case ponteiro
                Case 1 : Return Cursors.Arrow
                Case 2 : Return Cursors.Cross
                Case 3 : Return Cursors.IBeam
                Case 5, 15 : Return Cursors.SizeAll
                Case 6 : Return Cursors.SizeNESW
                Case 7 : Return Cursors.SizeNS
                Case 8 : Return Cursors.SizeNWSE
                Case 9 : Return Cursors.SizeWE
                Case 10 : Return Cursors.UpArrow
                Case 11 : Return Cursors.WaitCursor
                Case 12 : Return Cursors.No
                Case 13 : Return Cursors.AppStarting
                Case 14 : Return Cursors.Help
                Case Else : Return Cursors.Default
            End Select
        End Function

        ' The Shift argument of VB6 KeyDown: 1 Shift, 2 Ctrl, 4 Alt.
        Friend Function ShiftVB6(ByVal e As KeyEventArgs) As Short
            Dim s As Short = 0
            If e.Shift Then s = s Or 1S
            If e.Control Then s = s Or 2S
            If e.Alt Then s = s Or 4S
            Return s
        End Function

        ' Raises a VB6 KeyPress(ByRef KeyAscii) and writes the answer back: 0 swallows the key,
        ' another code replaces it.
        Friend Sub KeyPressVB6(ByVal e As KeyPressEventArgs, ByVal dispara As KeyAsciiHandler)
            Dim codigo As Integer = AscW(e.KeyChar)
            If codigo > Short.MaxValue Then Exit Sub
            Dim keyAscii As Short = CShort(codigo)
            dispara(keyAscii)
            If keyAscii = 0 Then
                e.Handled = True
            ElseIf keyAscii <> codigo Then
                e.KeyChar = ChrW(keyAscii)
            End If
        End Sub

        Friend Delegate Sub KeyAsciiHandler(ByRef KeyAscii As Short)

        ' VB6 raises no Change/Click while a form loads its controls: true while the control's form
        ' has ObjectIsInitializing set, or, for a control not yet placed on a form, while any form
        ' is building itself.
        Friend Function EventoSuprimido(ByVal ctl As Control) As Boolean
            Dim f As Form = ctl.FindForm()
            Dim f6 As VB6Form = TryCast(f, VB6Form)
            If f6 IsNot Nothing Then Return f6.ObjectIsInitializing
            Return f Is Nothing AndAlso VB6Form.FormsIniciando > 0
        End Function

        ' Control arrays listen here: each control tells which VB6 event it raised, and the array
        ' that holds it passes it on to the form's handler with the element's index.
        Private ReadOnly mOuvintes As New ConditionalWeakTable(Of Object, Action(Of String))

        Friend Sub RegistraOuvinte(ByVal elemento As Object, ByVal ouvinte As Action(Of String))
            SyncLock mOuvintes
                mOuvintes.Remove(elemento)
                mOuvintes.Add(elemento, ouvinte)
            End SyncLock
        End Sub

        Friend Sub Notifica(ByVal elemento As Object, ByVal evento As String)
            Dim ouvinte As Action(Of String) = Nothing
            SyncLock mOuvintes
                If Not mOuvintes.TryGetValue(elemento, ouvinte) Then Exit Sub
            End SyncLock
            ouvinte(evento)
        End Sub

    End Module

End Namespace
