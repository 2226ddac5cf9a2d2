''' <summary>
''' Histórico dos Códigos GFIP: MDIPrevSocial's Históricos menu (mnuHistOpc item 0) sets its help
''' context and the user's privilege on it, then shows it. Nothing in the program says what it shows,
''' so it is the plainest window with the members its caller uses.
''' </summary>
Friend Class f76HistoricoCodGfip
    Inherits VBLibrary.VB6Form

    ' The user's privilege on the screen (L_LIB's P_Priv.HistCodGfip).
    Dim msPrivilegios As String = ""

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f76HistoricoCodGfip"
        Me.Text = "Histórico dos Códigos GFIP"
    End Sub

    ''' <summary>The screen's help context.</summary>
    Public WriteOnly Property HelpID() As Integer
        Set(ByVal Value As Integer)
            Me.HelpContextID = Value
        End Set
    End Property

    Public WriteOnly Property Privilegios() As String
        Set(ByVal Value As String)
            msPrivilegios = Value
        End Set
    End Property

End Class
