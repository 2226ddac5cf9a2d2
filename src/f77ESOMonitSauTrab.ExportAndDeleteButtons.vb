' Handles three buttons on a form whose grid has a marking column 0. One clears the marks, one
' toggles a deletion mode that shows that column and enables its buttons, and one exports the
' selected list entry. The shared flag idEvExcl tracks whether deletion mode is on, and
' mTipoEvento picks which XML generator export calls.
Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim mAux As Short

        With GridHeader
            ' Starts at 1, skipping header row 0; only rows whose column 1 has text get column 0's
            ' picture replaced.
            For mAux = 1 To .Rows - 1
                .Row = mAux
                .Col = 1

                If .Text <> "" Then
                    .Col = 0
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        End With
    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' Width 0 hides the marking column and disables its three buttons; width 500 shows and
        ' enables them.
        If idEvExcl = True Then
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Without the privilege, the click does nothing.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvTotal, 0) = True Then
            Dim mTpEvento2 As Boolean

            If mTipoEvento = 1 Then
                ' Takes characters 1–10 and 14–21 of the selected entry, ignoring 11–13.
                Dim mNrCampo As String = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                Dim mDtRef As String = Mid(lstLista.Text, 14, 8)

                mTpEvento2 = True
                pGeraXML2220(mNrCampo, mDtRef, mTpEvento2)

            ElseIf mTipoEvento = 2 Then
                Dim mNrCampo As String = Microsoft.VisualBasic.Left(lstLista.Text, 10)
                Dim mDtRef As String = Mid(lstLista.Text, 14, 8)

                mTpEvento2 = True
                pGeraXML2221(mNrCampo, mDtRef, mTpEvento2)
            End If
        End If

    End Sub

End Class
