Namespace Global.CRLibMatric

    Public Module CRLibMatricGlobais

        ''' <summary>The worker selector's settings, read by CR_fStartMATRIC.</summary>
        Public MATRIC As New CRParamMatric

        ''' <summary>
        ''' Starts a worker selector with the settings in MATRIC: it takes the frame title and the
        ''' filters, and lists the registrations of the session's company. False when the list could
        ''' not be read (the selector has raised Erro).
        ''' </summary>
        Public Function CR_fStartMATRIC(ByVal pSelecao As CRSelMat80.CRMATR) As Boolean
            With MATRIC
                Return pSelecao.CR_fInicia(.Cadastro, .Pessoa, .Situacao, .PermiteSelecao, .TituloQuadro)
            End With
        End Function

    End Module

End Namespace
