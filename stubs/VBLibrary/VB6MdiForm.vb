' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' MDI form, the container of the forms that set MDIChild.
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6MdiForm
        Inherits VB6Form

        Private Shared mAtual As VB6MdiForm

        Public Sub New()
            MyBase.New()
            IsMdiContainer = True
            mAtual = Me
        End Sub

        ' The MDI form that is running (created, shown and not closed), if any.
        Friend Shared ReadOnly Property Ativo As VB6MdiForm
            Get
                Dim f As VB6MdiForm = mAtual
                If f Is Nothing OrElse f.IsDisposed OrElse Not f.IsHandleCreated Then Return Nothing
                Return f
            End Get
        End Property

        ' The inner area that holds the child forms, in twips.
        Public ReadOnly Property ScaleWidth As Single
            Get
                Return ParaTwips(AreaInterna().Width)
            End Get
        End Property

        Public ReadOnly Property ScaleHeight As Single
            Get
                Return ParaTwips(AreaInterna().Height)
            End Get
        End Property

        Private Function AreaInterna() As System.Drawing.Size
            For Each c As Control In Controls
                If TypeOf c Is MdiClient Then Return c.ClientSize
            Next
            Return ClientSize
        End Function

    End Class

End Namespace
