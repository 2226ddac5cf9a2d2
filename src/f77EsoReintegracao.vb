''' <summary>
''' S-2298 - Reintegração. The eSocial menu and the communication panel open this screen (the panel
''' first sets CR_IdEvento); the program names the table ESO_REINTEGRACAO only in other screens'
''' queries and holds no class for it, so it is the plainest window with the members its callers use.
''' </summary>
Friend Class f77EsoReintegracao
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77EsoReintegracao"
        Me.Text = "S-2298 - Reintegração"
    End Sub

    ''' <summary>The event the communication panel opens the screen on.</summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

End Class
