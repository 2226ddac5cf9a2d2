Imports System.Windows.Forms
''' <summary>
''' The calendar of the main window's toolbar (oCalend): a month calendar in a small dialog.
''' </summary>
Public Class CRCalendario

    ''' <summary>Shows the calendar at pData (today when it isn't a date). Returns the chosen date,
    ''' or "" when closed without choosing.</summary>
    Public Function CR_GetData(ByVal pData As String) As Object
        Using oFonte As New Font("Microsoft Sans Serif", 8.0!), frm As New Form, oCal As New MonthCalendar, cmdOk As New Button
            frm.Text = "Calendário"
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.MaximizeBox = False : frm.MinimizeBox = False
            frm.StartPosition = FormStartPosition.CenterScreen
            oCal.MaxSelectionCount = 1
            ' The forms' font; with Mono's default (8.25 pt) the month calendar draws no days.
            oCal.Font = oFonte
            If IsDate(pData) Then oCal.SetDate(CDate(pData))
            oCal.Location = New Point(8, 8)
            cmdOk.Text = "OK" : cmdOk.DialogResult = DialogResult.OK
            cmdOk.Location = New Point(8, oCal.Bottom + 8)
            frm.Controls.Add(oCal) : frm.Controls.Add(cmdOk)
            frm.AcceptButton = cmdOk
            frm.ClientSize = New Size(oCal.Right + 8, cmdOk.Bottom + 8)
            If frm.ShowDialog() = DialogResult.OK Then Return oCal.SelectionStart.Date
        End Using
        Return ""
    End Function

End Class
