''' <summary>
''' S-1298 - Reabertura dos Eventos Periódicos. The eSocial menu and the communication panel open
''' this screen (the panel first sets CR_IdEvento); nothing in the program says what it shows or
''' keeps, so it is the plainest window with the members its callers use.
''' </summary>
Friend Class f77ESOS1298ReabEventosPeriodicos
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77ESOS1298ReabEventosPeriodicos"
        Me.Text = "S-1298 - Reabertura dos Eventos Periódicos"
    End Sub

    ''' <summary>The event the communication panel opens the screen on.</summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

End Class
