' Stand-in for the VB6 migration runtime (VisualBasic6_Support), written from the program's callers:
' the VB6 App, Forms and Screen objects as App6, Forms6 and Screen6. A Module, so they are reached
' both as VisualBasic6_Support.App6 and, under Imports VisualBasic6_Support, as App6.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Namespace VisualBasic6_Support

    Public Module VB6Objetos

        Private ReadOnly mApp As New VB6App()
        Private ReadOnly mScreen As New VB6Screen()

        Public ReadOnly Property App6 As VB6App
            Get
                Return mApp
            End Get
        End Property

        Public ReadOnly Property Screen6 As VB6Screen
            Get
                Return mScreen
            End Get
        End Property

        ' The program's loaded forms.
        Public ReadOnly Property Forms6 As List(Of VBLibrary.VB6Form)
            Get
                Dim lista As New List(Of VBLibrary.VB6Form)
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is VBLibrary.VB6Form Then lista.Add(DirectCast(f, VBLibrary.VB6Form))
                Next
                Return lista
            End Get
        End Property

    End Module

    Public Class VB6App

        ' The program's folder, without the closing separator.
        Public ReadOnly Property Path As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
            End Get
        End Property

        Public Property HelpFile As String = ""

        ' Whether another copy of this program is already running.
        Public ReadOnly Property PrevInstance As Boolean
            Get
                Dim atual As Process = Process.GetCurrentProcess()
                Dim entrada As Assembly = Assembly.GetEntryAssembly()
                Dim programa As String = If(entrada Is Nothing, "", IO.Path.GetFileName(entrada.Location))
                For Each p As Process In Process.GetProcessesByName(atual.ProcessName)
                    If p.Id = atual.Id Then Continue For
                    ' Under Mono every program runs as "mono": tell them apart by their command line.
                    Dim linha As String = "/proc/" & p.Id & "/cmdline"
                    If Not File.Exists(linha) Then Return True
                    Try
                        If File.ReadAllText(linha).Contains(programa) Then Return True
                    Catch ex As IOException
                    End Try
                Next
                Return False
            End Get
        End Property

    End Class

    Public Class VB6Screen
        Private mMousePointer As Integer

        ' VB6 Screen.MousePointer: 11 puts the hourglass over the whole program, 0 takes it away.
        Public Property MousePointer As Integer
            Get
                Return mMousePointer
            End Get
            Set(ByVal value As Integer)
                mMousePointer = value
                Application.UseWaitCursor = (value = 11)
                Cursor.Current = If(value = 11, Cursors.WaitCursor, Cursors.Default)
            End Set
        End Property
    End Class

End Namespace
