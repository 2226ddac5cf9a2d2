' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' FixedString: a VB6 fixed-length string (String * N), in the global namespace. Value always
' holds exactly N characters: a shorter value is padded with spaces on the right, a longer one
' is cut. Record layouts build their fixed-width lines by concatenating the Values.
Public Class FixedString

    Private ReadOnly mLength As Integer
    Private mValue As String

    Public Sub New(ByVal Length As Integer)
        mLength = Length
        mValue = New String(" "c, Length)
    End Sub

    Public Property Value As String
        Get
            Return mValue
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            If Value.Length >= mLength Then
                mValue = Value.Substring(0, mLength)
            Else
                mValue = Value.PadRight(mLength)
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return mValue
    End Function

End Class
