' Records the alteration type chosen by option button and reloads the list, validates the
' competence filter, and reloads the list on competence edits once a type is set.
Imports ADODB

Imports HAssinaXML
Imports CR_IntegraSoc



Imports CRLib80
Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Indexes 0, 1 and 2 give types 1, 2 and 3, each with the same reload and toolbar setting;
    ''' other indexes change nothing.
    ''' </summary>
    Private Sub opAlter_Click(ByRef Index As Short)

        If Index = 0 Then
            mTipoAlteracao = 1
            sCarregaLista()

            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        ElseIf Index = 1 Then
            mTipoAlteracao = 2
            sCarregaLista()

            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        ElseIf Index = 2 Then
            mTipoAlteracao = 3
            sCarregaLista()

            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim lcStr As String = ""

        If Len(oModObj.GetTextBoxValue(txeCompetFiltro)) = 6 Then

            ' For six characters such as 202401, the left four plus the right two rebuild 202401.
            lcStr = Strings.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4) & Strings.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2)
            Debug.Print(oLib.CR_fValidaCompetencia(lcStr))
            ' A nonzero result means invalid, so message 535 shows and focus returns to the
            ' filter.
            If oLib.CR_fValidaCompetencia(lcStr) <> 0 Then

                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()

            End If

        End If


    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change

        ' Until type 1, 2 or 3 is set, competence edits do not reload the list.
        If mTipoAlteracao = 1 Then
            sCarregaLista()
        ElseIf mTipoAlteracao = 2 Then
            sCarregaLista()
        ElseIf mTipoAlteracao = 3 Then
            sCarregaLista()
        End If

    End Sub

End Class
