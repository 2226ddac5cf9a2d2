' Once the form is displayed, it turns on AutoSize with GrowAndShrink, so its size follows its
' controls and can both grow and shrink.
Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub

End Class
