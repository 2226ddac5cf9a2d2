''' <summary>
''' S-2250 - Aviso Prévio. The eSocial menu and the communication panel open this screen (the panel
''' first sets CR_IdEvento); the program names the table ESO_AVISO_PREVIO only in the panel's queries
''' and holds no class for it, so it is the plainest window with the members its callers use.
''' </summary>
Friend Class f77EsoAvisoPrevio
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77EsoAvisoPrevio"
        Me.Text = "S-2250 - Aviso Prévio"
    End Sub

    ''' <summary>The event the communication panel opens the screen on.</summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

End Class
