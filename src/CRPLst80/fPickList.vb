Imports System.Windows.Forms
Namespace Global.CRPLst80

    ''' <summary>
    ''' The dialog of the pick list: two columns, ordered by code or alphabetically. A double click,
    ''' Enter or Seleciona chooses the row (Escolhida); Esc or Cancela leaves Escolhida Nothing.
    ''' </summary>
    Friend Class fPickList
        Inherits Form

        ''' <summary>
        ''' Each row is a ListViewItem built from a two-string row, so SubItems(0) and SubItems(1)
        ''' hold the two columns sEscolhe returns.
        ''' </summary>
        Private WithEvents lvLista As New ListView
        Private WithEvents opOrdCodigo As New RadioButton
        Private WithEvents opOrdAlfa As New RadioButton
        Private WithEvents cmdSeleciona As New Button
        ''' <summary>
        ''' Has no handler: its DialogResult Cancel closes the modal dialog with Escolhida still
        ''' Nothing. As CancelButton it also answers Esc.
        ''' </summary>
        Private ReadOnly cmdCancela As New Button
        ''' <summary>
        ''' Received once from PL and never re-queried; the radio buttons only swap which of the two
        ''' lists is shown.
        ''' </summary>
        Private ReadOnly maPorCodigo As List(Of String())
        Private ReadOnly maPorNome As List(Of String())

        ''' <summary>The chosen row (its two columns), or Nothing.</summary>
        Public Escolhida() As String

        Public Sub New(ByVal pTitulo As String, ByVal pTituloCol1 As String, ByVal pTituloCol2 As String,
                       ByVal pPorCodigo As List(Of String()), ByVal pPorNome As List(Of String()))
            ' Stored first because setting Checked further down can already raise CheckedChanged,
            ' whose handler reads these lists.
            maPorCodigo = pPorCodigo
            maPorNome = pPorNome
            Text = pTitulo
            FormBorderStyle = FormBorderStyle.FixedDialog
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(480, 360)

            lvLista.View = View.Details
            lvLista.FullRowSelect = True
            lvLista.MultiSelect = False
            ' Keeps the chosen row highlighted while focus is on a button, so Seleciona takes the
            ' row the user sees.
            lvLista.HideSelection = False
            lvLista.Location = New Point(8, 8)
            lvLista.Size = New Size(464, 300)
            lvLista.Columns.Add(pTituloCol1, 110)
            lvLista.Columns.Add(pTituloCol2, 330)
            opOrdCodigo.Text = "Por código"
            opOrdCodigo.Location = New Point(8, 320)
            opOrdCodigo.AutoSize = True
            opOrdCodigo.Checked = True
            opOrdAlfa.Text = "Alfabética"
            opOrdAlfa.Location = New Point(110, 320)
            opOrdAlfa.AutoSize = True
            cmdSeleciona.Text = "Seleciona"
            cmdSeleciona.Location = New Point(312, 316)
            cmdCancela.Text = "Cancela"
            cmdCancela.Location = New Point(396, 316)
            cmdCancela.DialogResult = DialogResult.Cancel
            CancelButton = cmdCancela
            Controls.AddRange(New Control() {lvLista, opOrdCodigo, opOrdAlfa, cmdSeleciona, cmdCancela})
            ' Opens in code order, matching the button checked above.
            sMostraLinhas(maPorCodigo)
        End Sub

        Private Sub sMostraLinhas(ByVal pLinhas As List(Of String()))
            ' BeginUpdate and EndUpdate hold the repaint until every row is added.
            lvLista.BeginUpdate()
            lvLista.Items.Clear()
            For Each aLinha As String() In pLinhas
                lvLista.Items.Add(New ListViewItem(aLinha))
            Next
            lvLista.EndUpdate()
            ' Selecting the first row lets Enter or Seleciona work at once. An empty list has
            ' nothing selected, and sEscolhe then does nothing.
            If lvLista.Items.Count > 0 Then lvLista.Items(0).Selected = True
        End Sub

        Private Sub sEscolhe()
            ' With no selection the dialog stays open.
            If lvLista.SelectedItems.Count = 0 Then Exit Sub
            With lvLista.SelectedItems(0)
                Escolhida = New String() {.SubItems(0).Text, .SubItems(1).Text}
            End With
            ' Setting DialogResult closes the modal form and returns control to ShowDialog in
            ' PL.Ativa.
            DialogResult = DialogResult.OK
        End Sub

        Private Sub opOrdem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles opOrdCodigo.CheckedChanged, opOrdAlfa.CheckedChanged
            ' A switch raises CheckedChanged on both buttons, one unchecking and one checking.
            ' Only the checked sender reloads, so the list is filled once per switch.
            If CType(sender, RadioButton).Checked Then
                If opOrdAlfa.Checked Then sMostraLinhas(maPorNome) Else sMostraLinhas(maPorCodigo)
            End If
        End Sub

        Private Sub lvLista_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvLista.DoubleClick
            sEscolhe()
        End Sub

        Private Sub cmdSeleciona_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSeleciona.Click
            sEscolhe()
        End Sub

        Private Sub fPickList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            ' Enter reaches the form's KeyDown only when KeyPreview is on, as PL sets from its own
            ' KeyPreview. Handled stops the key going further.
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                sEscolhe()
            End If
        End Sub

    End Class

End Namespace
