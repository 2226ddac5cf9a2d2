Imports System.Windows.Forms
''' <summary>
''' The system calls the idle lock needs, on any system: the time of the last keyboard or mouse input
''' is taken from the program's own message loop (from the first call on), and the tick count is the
''' milliseconds since the system started.
''' </summary>
Module CR77LibWAPI

    Public Structure LASTINPUTINFO
        Public cbSize As Integer
        Public dwTime As Integer
    End Structure

    Private mUltimaEntrada As Integer
    Private mFiltro As FiltroEntrada

    ''' <summary>Gives in plii.dwTime the tick count of the last input.</summary>
    Public Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
        If mFiltro Is Nothing Then
            mUltimaEntrada = Environment.TickCount
            mFiltro = New FiltroEntrada
            Application.AddMessageFilter(mFiltro)
        End If
        plii.dwTime = mUltimaEntrada
        Return True
    End Function

    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ' Notes the time of every keyboard and mouse message.
    Private Class FiltroEntrada
        Implements IMessageFilter

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Select Case m.Msg
                Case &H100 To &H109, &H200 To &H20E
                    mUltimaEntrada = Environment.TickCount
            End Select
            Return False
        End Function
    End Class

End Module
