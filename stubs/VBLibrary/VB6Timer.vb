' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the VB6
' Timer. As in VB6 it is enabled from the start and Interval 0 means it never fires; the Timer
' event comes every Interval milliseconds otherwise.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Timer
        Inherits Component

        Public Event Timer As EventHandler

        Private WithEvents mRelogio As New System.Windows.Forms.Timer()
        Private mInterval As Integer
        Private mEnabled As Boolean = True

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            container.Add(Me)
        End Sub

        Public Property Interval As Integer
            Get
                Return mInterval
            End Get
            Set(ByVal value As Integer)
                mInterval = value
                Reinicia()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                Reinicia()
            End Set
        End Property

        Public Property Name6 As String

        Public Property ParentForm As Form

        ' Setting Interval or Enabled starts the count again, as in VB6.
        Private Sub Reinicia()
            mRelogio.Stop()
            If mEnabled AndAlso mInterval > 0 Then
                mRelogio.Interval = mInterval
                mRelogio.Start()
            End If
        End Sub

        Private Sub mRelogio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mRelogio.Tick
            RaiseEvent Timer(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then mRelogio.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
